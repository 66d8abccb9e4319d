/* Stand-in for Bin\HtmlCopies.dll, the native Windows library of copy protection and catalogue text decoding
 * that frmRepeatCall calls. Only its called functions, under plain names: App.config maps the decorated names
 * ("?Delete_Any@@YGHXZ"...) to these. It decodes nothing: the sample catalogue is plain text. */
#include <string.h>

int Delete_Any(void) { return 0; }

/* Refuses the key always (the program ignores the result). */
int in_tab_kon(unsigned long long *top, unsigned long long *left) { (void)top; (void)left; return 0; }

/* Copies the text unchanged and returns its length. */
int Comp_Lables(const char *in, int len, char *out, int reg) { (void)reg; memcpy(out, in, len); return len; }

int Assert_lbl_dat(const char *in, int len, char *out) { memcpy(out, in, len); return len; }
