''' <summary>
''' Program-wide state: the data folders, the catalogue path and release, the single-instance
''' forms, and the read, write and print helpers every form shares.
''' </summary>
Public Module modPublicVar
    Public sPath As String  'данные программы: схемы .xsd, справочники Spr*.x, Xml\*.htm
    Public smPath As String 'хранилище смет
    Public mbPath As String 'база ТСН-2001.18
    Public chPath As String = "" 'папка обмена
    Public nGur As String 'выпуск: год (4 знака) и месяц
    Public et_date As Date 'уровень цен выпуска

    Public frmM As frmMain
    Public frmBB As frmBook
    Public frmA As frmFiltr
    Public frmS As frmSvod
    Public frmFindBB As frmFind
    Public RC As frmRepeatCall

    Public rInf As Integer 'frmInfo: 1 из объекта, 2 из справочника
    Public tip As Integer 'справочник frmSpr, 1..6
    Public stroka As String 'шифр позиции для frmFiltr / frmSrav
    Public sam As Boolean 'строки добавляет программа
    Public dsKart As DataSet 'карточка объекта
    Public NaimObject As String
    Public Month_naim() As String = {"", "январь", "февраль", "март", "апрель", "май", "июнь", "июль", "август", "сентябрь", "октябрь", "ноябрь", "декабрь"}

    ''' <summary>Reads the file into ds, whose schema is loaded; rows are appended.</summary>
    Public Sub ReadXmlFile(ByVal ds As DataSet, ByVal path As String)
        ds.ReadXml(path)
    End Sub

    ''' <summary>Writes ds to the file.</summary>
    Public Sub WriteXmlFile(ByVal ds As DataSet, ByVal path As String)
        ds.WriteXml(path)
    End Sub

    Public Sub PrintSm(ByVal ds As DataSet, ByVal name As String)
        NaimObject = name
        Dim frm As New frmPrintStiReport()
        frm.ShowStiReport(ds, name)
    End Sub
End Module
