Public Enum enmFSElemType
    eltFolder
    eltFile
End Enum

' szuNear picks, for each value, the largest unit in which it is at least 1.
Public Enum enmSizeUnit
    szuB
    szuKB
    szuMB
    szuGB
    szuNear
End Enum

Public Module modCommon

    ' Digits in groups of three parted by a plain space, whatever the culture: 1234567 gives
    ' "1 234 567".
    Public Function fnLngToStr(ByVal ALng As Long) As String
        Dim tmpFormat As New Globalization.NumberFormatInfo
        tmpFormat.NumberGroupSeparator = " "
        fnLngToStr = ALng.ToString("#,0", tmpFormat)
    End Function

    Public Function fnSizeUnitToStr(ByVal AUnit As enmSizeUnit) As String
        Select Case AUnit
            Case enmSizeUnit.szuB
                fnSizeUnitToStr = "Б"
            Case enmSizeUnit.szuKB
                fnSizeUnitToStr = "КБ"
            Case enmSizeUnit.szuMB
                fnSizeUnitToStr = "МБ"
            Case enmSizeUnit.szuGB
                fnSizeUnitToStr = "ГБ"
            Case Else
                fnSizeUnitToStr = ""
        End Select
    End Function

    ' The value in the unit (1 КБ = 1024 Б), rounded to a whole number. Example: 1536 in szuKB
    ' gives "2", 5368709120 in szuNear with units gives "5 ГБ".
    Public Function fnLngToStrU(ByVal ALng As Long, ByVal AUnit As enmSizeUnit, ByVal AWithUnits As Boolean) As String
        Dim tmpUnit As enmSizeUnit = AUnit
        If tmpUnit = enmSizeUnit.szuNear Then
            tmpUnit = enmSizeUnit.szuB
            Do While tmpUnit < enmSizeUnit.szuGB And ALng >= 1024 ^ (tmpUnit + 1)
                tmpUnit += 1
            Loop
        End If
        fnLngToStrU = fnLngToStr(CLng(ALng / 1024 ^ tmpUnit))
        If AWithUnits Then
            fnLngToStrU &= " " & fnSizeUnitToStr(tmpUnit)
        End If
    End Function

    ' Writes the column headers, then each row, one line each with the cells parted by tabs, in
    ' UTF-8. Returns 0 when written and 1 when the file can't be written.
    Public Function fnSaveListVewToTXT(ByVal AListView As ListView, ByVal AFileName As String) As Integer
        Dim tmpCells As New List(Of String)
        Dim tmpCol As ColumnHeader
        Dim tmpItem As ListViewItem
        Dim tmpSubItem As ListViewItem.ListViewSubItem
        Try
            Using tmpWriter As New IO.StreamWriter(AFileName, False, Text.Encoding.UTF8)
                For Each tmpCol In AListView.Columns
                    tmpCells.Add(tmpCol.Text)
                Next
                tmpWriter.WriteLine(String.Join(vbTab, tmpCells.ToArray))
                For Each tmpItem In AListView.Items
                    tmpCells.Clear()
                    For Each tmpSubItem In tmpItem.SubItems
                        tmpCells.Add(tmpSubItem.Text)
                    Next
                    tmpWriter.WriteLine(String.Join(vbTab, tmpCells.ToArray))
                Next
            End Using
            fnSaveListVewToTXT = 0
        Catch tmpExc As Exception
            fnSaveListVewToTXT = 1
        End Try
    End Function

    ' The Windows shell opens documents and folders: explorer.exe "<path>" [params].
    Public Sub sbOpenDocObject(ByVal APath As String, ByVal AParams As String)
        Process.Start("explorer.exe", Trim("""" & APath & """ " & AParams))
    End Sub

    ' AExplore opens the folder with Explorer's folder pane: explorer.exe /e,"<path>".
    Public Sub sbOpenFolder(ByVal AExplore As Boolean, ByVal APath As String)
        Process.Start("explorer.exe", IIf(AExplore, "/e,", "") & """" & APath & """")
    End Sub

End Module
