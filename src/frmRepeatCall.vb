' Wraps native routines from Bin\HtmlCopies.dll that transform string data. The constructor first
' prepares the library: it clears its state, reads one fixed row from the obosn table of the given
' Access database, derives two hex numbers from chosen characters of that value and hands them to
' in_tab_kon. Any failure ends the process. MSmNewR_Click and MSmNewT_Click then pass strings
' through Comp_Lables or Assert_lbl_dat byte by byte, using the two shared buffers, so calls must
' not overlap.
Imports System.Security.AccessControl
Imports WindowsApplication2.frmMain

Public Class frmRepeatCall
    Public Declare Function Delete_Any Lib "Bin\HtmlCopies.dll" Alias "?Delete_Any@@YGHXZ" () As Integer
    Public Declare Function Comp_Lables Lib "Bin\HtmlCopies.dll" Alias "?Comp_Lables@@YGHPADH0H@Z" (ByVal inp() As Byte, ByVal ln As Integer, ByVal out() As Byte, ByVal reg As Integer) As Integer
    Public Declare Function Assert_lbl_dat Lib "Bin\HtmlCopies.dll" Alias "?Assert_lbl_dat@@YGHPADH0@Z" (ByVal inp() As Byte, ByVal ln As Integer, ByVal out() As Byte) As Integer
    Public Declare Function in_tab_kon Lib "Bin\HtmlCopies.dll" Alias "?in_tab_kon@@YGHPAK0@Z" (ByRef top As Long, ByRef left As Long) As Integer
    ''' <summary>
    ''' Both buffers hold 1001 bytes and are shared by both methods; a string longer than 992
    ''' characters overruns the zeroing loop and throws.
    ''' </summary>
    Private Lables_some(1000) As Byte 'Текущий вариант
    Private Lables_any(1000) As Byte 'Текущий вариант
    Private top As Long 'Пункт*1000000+Таблица
    Private left As Long 'Код+Номер в таблице
    Public Sub New(bpath As String)
        Dim dtH As New DataTable

        Try
            Delete_Any()
            ' The query must return a row, and its value must be at least 109 characters long,
            ' because characters up to index 108 are read below.
            Dim sql As String = "Select namer from obosn where part= " & 3 & " and shifr=" & 4 & " and nomer=" & 10 & " and n_tab=" & 25 & " and kod=" & 5000032
            Dim myDataAdapter As New OleDb.OleDbDataAdapter(sql, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & bpath)
            Dim lpath As String
            myDataAdapter.Fill(dtH)
            lpath = dtH.Rows(0)(0)
            ' Each Chr(Asc(...) ± n) yields one hex digit. Eight digits give at most &HFFFFFFFF,
            ' which fits in a Long.
            Dim top As Long = CLng("&H" & Chr(Asc(lpath.Chars(3)) - 176) & Chr(Asc(lpath.Chars(3)) - 183) & Chr(Asc(lpath.Chars(83)) - 57) & Chr(Asc(lpath.Chars(19)) - 133) & Chr(Asc(lpath.Chars(1)) - 101) & Chr(Asc(lpath.Chars(72)) - 30) & Chr(Asc(lpath.Chars(74)) + 25) & Chr(Asc(lpath.Chars(78)) - 23))
            Dim left As Long = CLng("&H" & Chr(Asc(lpath.Chars(81)) - 9) & Chr(Asc(lpath.Chars(91)) - 68) & Chr(Asc(lpath.Chars(55)) - 182) & Chr(Asc(lpath.Chars(108)) - 108) & Chr(Asc(lpath.Chars(78)) - 25) & Chr(Asc(lpath.Chars(13)) + 45) & Chr(Asc(lpath.Chars(100)) - 102) & Chr(Asc(lpath.Chars(97)) - 197))
            in_tab_kon(top, left)
        Catch ex As Exception
            ' Any failure, such as a missing row, a short value, a bad hex digit or a DLL that
            ' fails to load, ends the process with exit code 1.
            Environment.Exit(1)
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites every String cell of dtH in place through Comp_Lables in mode 1. DBNull and
    ''' non-string cells fail the type test and are skipped, as are the listed columns of the tables
    ''' svod, analo, filtr and protokol.
    ''' </summary>
    Public Sub MSmNewR_Click(ByRef dtH As DataTable, ByVal kod As String)
        Dim i, j, k, l As Integer
        Dim dtr As DataRow
        For i = 0 To dtH.Rows.Count - 1
            dtr = dtH.Rows(i)
            For j = 0 To dtr.ItemArray.GetUpperBound(0)
                If dtr(j).GetType.FullName = "System.String" Then
                    If (j = 1 Or j = 7) And dtH.TableName = "svod" Then Continue For
                    If (j = 0 Or j = 12) And dtH.TableName = "analo" Then Continue For
                    If (j = 4 Or j = 11 Or j = 12) And dtH.TableName = "filtr" Then Continue For
                    If j = 3 And dtH.TableName = "protokol" Then Continue For
                    l = Len(dtr(j))
                    For k = 0 To l - 1
                        Lables_some(k) = Asc(GetChar(dtr(j), k + 1))
                    Next
                    ' Zeroes nine bytes past the input length; for example, l=10 clears bytes 10
                    ' through 18.
                    For k = l To l + 8
                        Lables_any(k) = 0
                    Next

                    ' The return value is taken as the output length, and only that many bytes of
                    ' Lables_any are turned back into characters.
                    l = Comp_Lables(Lables_some, l, Lables_any, 1)
                    dtr(j) = ""
                    For k = 0 To l - 1
                        dtr(j) += Chr(Lables_any(k))
                    Next
                End If
            Next

        Next

    End Sub
    ''' <summary>
    ''' Does the same byte round trip for one string through Assert_lbl_dat, and the result replaces
    ''' dr for the caller through ByRef.
    ''' </summary>
    Public Sub MSmNewT_Click(ByRef dr As String)
        Try
            Dim i, j As Integer
            Dim j1 As String
            Dim k As Integer
            Dim l1 As Integer
            Dim strb As String
            Dim lstr As Integer
            lstr = Len(dr)
            For j = 0 To lstr - 1
                Lables_some(j) = Asc(GetChar(dr, j + 1))
            Next
            For j = lstr To lstr + 8
                Lables_any(j) = 0
            Next

            lstr = Assert_lbl_dat(Lables_some, lstr, Lables_any)
            dr = ""
            For j = 0 To lstr - 1
                strb = Chr(Lables_any(j))
                dr += strb
            Next
        Catch
        End Try
    End Sub
End Class
