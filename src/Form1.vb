' Lists the files of a chosen folder, optionally with its subfolders, and writes them to an Excel
' workbook in .xls or .xlsx form. Choosing a folder fills the path box and enables both save
' buttons. Each save handler clears the three shared arrays and calls DirectoryInfoAttributes to
' fill them with one entry per file. It then copies the non-empty entries into a DataTable and
' passes that table, with the chosen file name, to ExportToExcel. The arrays are form-level state
' filled by a recursive walk, so they must be reset before each walk and read only after it
' returns; ExportToExcel drives Excel by late binding, then ends the Excel process it started.
Imports System
Imports System.IO
Imports System.Data
Imports System.Runtime.InteropServices

Public Class Form1

    ''' <summary>
    ''' Parallel arrays kept in step by index, so entry i in each describes the same file; index 0
    ''' is the empty slot left by ReDim (0), which the save handlers skip by testing for an empty
    ''' path.
    ''' </summary>
    Public arr_str_path(0) As String
    Public arr_str_name(0) As String
    ''' <summary>
    ''' Sizes are stored as text from FileInfo.Length in bytes and turned back into numbers with
    ''' CLng when the table is built.
    ''' </summary>
    Public arr_str_size(0) As String
    Private Const WM_DRAWCLIPBOARD As Integer = &H308
    Private Const WM_CHANGECBCHAIN As Integer = &H30D

    ''' <summary>
    ''' Holds the handle returned by SetClipboardViewer, the next window in the clipboard viewer
    ''' chain.
    ''' </summary>
    Private mNextClipBoardViewerHWnd As IntPtr

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Register clipboardviewer.

        mNextClipBoardViewerHWnd = SetClipboardViewer(Me.Handle)

        ' The about text ends with the assembly version, read at run time from the application
        ' info.
        tb_about.Text = "DalnoTo List Folder Contents lists all files in a particular folder on your file system. " & _
        "Disclaimer : This software is provided as is. DalnoTo accepts no responsibility for damage to your computer system or loss of data that " & _
            "may arise from the installation or usage of the software provided. Although the software is created and maintained by DalnoTo, we do not " & _
                "" & _
                "guarantee support for it. We do however encourage feedback, bugs and suggestions to be sent via the DalnoTo website." & vbCrLf & "Version : " & My.Application.Info.Version.ToString

    End Sub
    ''' <summary>
    ''' With SetLastError set, Marshal.GetLastWin32Error can read the failure code after any of
    ''' these user32 calls.
    ''' </summary>
    <DllImport("user32.dll", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SetClipboardViewer( _
    ByVal HWnd As IntPtr) As IntPtr

    End Function

    <DllImport("user32.dll", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function ChangeClipboardChain( _
    ByVal HWnd As IntPtr, _
    ByVal HWndNext As IntPtr) As Boolean
    End Function

    <DllImport("User32.dll", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SendMessage( _
    ByVal HWnd As IntPtr, _
    ByVal Msg As Integer, _
    ByVal wParam As IntPtr, _
    ByVal lParam As IntPtr) As Long

    End Function
    
    Private Sub lbl_dalnoto_Click(sender As System.Object, e As System.EventArgs) Handles lbl_dalnoto.Click

        System.Diagnostics.Process.Start("http://www.dalnoto.example/")

    End Sub

    Private Sub btn_exit_Click(sender As System.Object, e As System.EventArgs) Handles btn_exit.Click

        Me.Close()

    End Sub

    Private Sub ll_dalnoto_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ll_dalnoto.LinkClicked

        System.Diagnostics.Process.Start("http://www.dalnoto.example/")

    End Sub

    ''' <summary>
    ''' The dialog result is not checked; the path test decides instead, so both save buttons are
    ''' enabled only while a folder path is present.
    ''' </summary>
    Private Sub btn_browse_Click(sender As System.Object, e As System.EventArgs) Handles btn_browse.Click

        FolderBrowserDialog1.ShowDialog()

        If FolderBrowserDialog1.SelectedPath <> "" Then

            tb_folderpath.Text = FolderBrowserDialog1.SelectedPath

            btn_save.Enabled = True
            btn_savexlsx.Enabled = True

        Else

            btn_save.Enabled = False
            btn_savexlsx.Enabled = False

        End If

    End Sub

    Private Sub btn_save_Click(sender As System.Object, e As System.EventArgs) Handles btn_save.Click

        ' Resetting to one empty slot discards entries from an earlier save, since
        ' DirectoryInfoAttributes only appends.
        ReDim arr_str_path(0)
        ReDim arr_str_name(0)
        ReDim arr_str_size(0)

        Dim objInfo As DirectoryInfo = _
          New DirectoryInfo(tb_folderpath.Text)
        DirectoryInfoAttributes(objInfo)

        Dim objDT As New DataTable()
        Dim objDC As DataColumn

        objDC = New DataColumn()
        objDC.DataType = Type.GetType("System.String")
        objDC.ColumnName = "File Name"
        objDT.Columns.Add(objDC)

        objDC = New DataColumn()
        objDC.DataType = Type.GetType("System.String")
        objDC.ColumnName = "Path"
        objDT.Columns.Add(objDC)

        ' The size column exists only when this box is checked, and the row loop below tests the
        ' same box, so both tests must see the same state or the row write would name a missing
        ' column.
        If cb_filesize.Checked = True Then

            objDC = New DataColumn()
            objDC.DataType = Type.GetType("System.String")
            objDC.ColumnName = "File Size (kb)"
            objDT.Columns.Add(objDC)

        End If

        Dim intCount As Integer
        Dim objRow As DataRow
        For intCount = 0 To arr_str_path.Length - 1

            ' Example: a folder with three files leaves each array at length 4; index 0 is empty
            ' and skipped, giving three rows.
            If arr_str_path(intCount) <> "" Then
                objRow = objDT.NewRow()

                objRow("Path") = arr_str_path(intCount)
                objRow("File Name") = arr_str_name(intCount)

                If cb_filesize.Checked = True Then

                    ' Bytes are divided by 1000, not 1024, using floating division: 2500 bytes
                    ' become 2.5, written as text in the current culture.
                    objRow("File Size (kb)") = CStr(CLng(arr_str_size(intCount)) / 1000)

                End If

                objDT.Rows.Add(objRow)
            End If

        Next

        SaveFileDialog1.Filter = "XLS (Excel)|*.xls"
        SaveFileDialog1.Title = "Save XLS As File"

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            ExportToExcel(objDT, SaveFileDialog1.FileName, "XLS")

        End If

    End Sub
    ''' <summary>
    ''' Depth-first: every subfolder is walked before the files of the current folder are added, so
    ''' files in deeper folders come first in the arrays. With the only-this-folder box checked,
    ''' subfolders are still enumerated but not entered.
    ''' </summary>
    Sub DirectoryInfoAttributes(searchDirectoryInfo As DirectoryInfo)

        Dim di As DirectoryInfo

        For Each di In searchDirectoryInfo.GetDirectories()

            If cb_onlythisfolder.Checked = False Then

                ' A subfolder the user may not open, such as one at a drive root, is left out.
                Try
                    DirectoryInfoAttributes(di)
                Catch ex As UnauthorizedAccessException
                End Try

            End If


        Next

        Dim fi As FileInfo
        For Each fi In searchDirectoryInfo.GetFiles()

            ' Each file grows every array by one and writes at the new last index, keeping the
            ' three lengths equal; ReDim Preserve copies the array each time, so the cost grows
            ' with the file count.
            ReDim Preserve arr_str_path(arr_str_path.Length)
            arr_str_path(arr_str_path.Length - 1) = fi.FullName

            ReDim Preserve arr_str_name(arr_str_name.Length)
            arr_str_name(arr_str_name.Length - 1) = fi.Name

            ReDim Preserve arr_str_size(arr_str_size.Length)
            ' The Long length goes into a String array through implicit conversion.
            arr_str_size(arr_str_size.Length - 1) = fi.Length

        Next

    End Sub

    ''' <summary>
    ''' Writes objDT to a new one-sheet workbook and saves it. filetype must be exactly "XLS" or
    ''' "XLSX"; any other value fills the sheet but saves nothing.
    ''' </summary>
    Private Sub ExportToExcel(objDT As DataTable, strPath As String, filetype As String)
        'This code purposefully ignores the old Microsoft.Office.Interop.Excel requirement

        Dim xlApp As Object
        ' Late binding through CreateObject means no interop reference is needed, but every member
        ' on xlApp is resolved only at run time.
        ' Excel processes that are already running are the user's own and are left alone below.
        Dim pBefore As Integer() = System.Diagnostics.Process.GetProcessesByName("EXCEL").Select(Function(x) x.Id).ToArray()
        ' CreateObject throws, rather than returning Nothing, when Excel is not installed.
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            xlApp = Nothing
        End Try


        If xlApp Is Nothing Then
            MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim i As Integer
        Try

            'Explicit Binding
            With xlApp


                ' With one sheet per new workbook, Worksheets(1) below is the only sheet.
                .SheetsInNewWorkbook = 1
                .Workbooks.Add()   'Add a workbook to Excel
                .Worksheets(1).Select()   'Select the worksheet to work with
                Dim iRow As Integer = 1
                'Add the column names to row 1 of the worksheet (in bold)

                For i = 0 To objDT.Columns.Count - 1
                    ' Headers go in row 1, one per DataTable column; iRow serves here as the
                    ' column index, starting at 1 as Excel cells do.
                    .cells(1, iRow).value = objDT.Columns(i).ColumnName
                    .cells(1, iRow).entirerow.font.bold = True
                    iRow += 1
                Next

                iRow = 3
                'start at 0 to iterate through every cell from top left to bottom right
                Dim iCol As Integer = 1
                ' Cells are written column by column from row 2. ItemArray(i) follows the table's
                ' column order, so column 1 is File Name, 2 is Path and 3 is the size when
                ' present; each cell is a separate late-bound call.
                For i = 0 To objDT.Columns.Count - 1
                    iRow = 2
                    For j = 0 To objDT.Rows.Count - 1
                        .Cells(iRow, iCol).Value = objDT.Rows(j).ItemArray(i)
                        iRow += 1
                    Next
                    iCol += 1
                Next

                If filetype = "XLS" Then
                    '56 - xlExcel8 (97-2003 .xls); with no format, newer versions write their default, 51
                    .ActiveCell.Worksheet.SaveAs(strPath, fileformat:=56)
                End If

                If filetype = "XLSX" Then

                    'http://support.microsoft.com/kb/306022
                    '51 - xlOpenXMLWorkbook (without macro's in 2007-2013, xlWorkbookNormal does previous versions)
                    '52 - xlOpenXMLWorkbookMacroEnabled (with or without macro's in 2007-2013, xlWorkbookNormal does previous versions)
                    .ActiveCell.Worksheet.SaveAs(strPath, fileformat:=51)

                End If

            End With


            ' Releases only this process's reference; the Excel process itself is ended by the
            ' loop below.
            Marshal.ReleaseComObject(xlApp)

            xlApp = Nothing

        Catch ex As Exception


            ' Any failure raised through Excel, including a rejected SaveAs, is shown as a message
            ' and not rethrown.
            MsgBox(ex.Message)


        End Try

        'Ensure Excel is killed so no hidden file remains


        Dim p As Process()


        ' This ends the processes named EXCEL that were not running before CreateObject, so the one
        ' created above, and it runs even after the Try has shown an error.
        p = System.Diagnostics.Process.GetProcessesByName("EXCEL")


        For Each K As Process In p

            ' Example: with one Excel already running as id 100 and the new one as 200, only 200
            ' is absent from pBefore, so only it is killed.
            If Array.IndexOf(pBefore, K.Id) = -1 Then K.Kill()

        Next




    End Sub

    ''' <summary>
    ''' Matches btn_save_Click except for the .xlsx filter and title and the "XLSX" type passed to
    ''' ExportToExcel.
    ''' </summary>
    Private Sub btn_savexlsx_Click(sender As System.Object, e As System.EventArgs) Handles btn_savexlsx.Click

        ReDim arr_str_path(0)
        ReDim arr_str_name(0)
        ReDim arr_str_size(0)

        Dim objInfo As DirectoryInfo = _
          New DirectoryInfo(tb_folderpath.Text)
        DirectoryInfoAttributes(objInfo)

        Dim objDT As New DataTable()
        Dim objDC As DataColumn

        objDC = New DataColumn()
        objDC.DataType = Type.GetType("System.String")
        objDC.ColumnName = "File Name"
        objDT.Columns.Add(objDC)

        objDC = New DataColumn()
        objDC.DataType = Type.GetType("System.String")
        objDC.ColumnName = "Path"
        objDT.Columns.Add(objDC)

        If cb_filesize.Checked = True Then

            objDC = New DataColumn()
            objDC.DataType = Type.GetType("System.String")
            objDC.ColumnName = "File Size (kb)"
            objDT.Columns.Add(objDC)

        End If

        Dim intCount As Integer
        Dim objRow As DataRow
        For intCount = 0 To arr_str_path.Length - 1

            If arr_str_path(intCount) <> "" Then
                objRow = objDT.NewRow()

                objRow("Path") = arr_str_path(intCount)
                objRow("File Name") = arr_str_name(intCount)

                If cb_filesize.Checked = True Then

                    objRow("File Size (kb)") = CStr(CLng(arr_str_size(intCount)) / 1000)

                End If

                objDT.Rows.Add(objRow)
            End If
            
        Next

        SaveFileDialog1.Filter = "XLSX (Excel)|*.xlsx"
        SaveFileDialog1.Title = "Save XLSX As File"

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            ExportToExcel(objDT, SaveFileDialog1.FileName, "XLSX")

        End If

    End Sub
End Class
