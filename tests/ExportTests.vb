Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

''' <summary>
''' Each test gets a new instance, so a fresh random temp folder holding top.txt (3 bytes) and
''' sub/nested.bin (2500 zero bytes), which Dispose removes with all its contents.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(mFolder, "sub"))
        File.WriteAllText(Path.Combine(mFolder, "top.txt"), "top")
        File.WriteAllBytes(Path.Combine(mFolder, "sub", "nested.bin"), New Byte(2499) {})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mFolder, True)
    End Sub

    ''' <summary>
    ''' Runs one export end to end: picks mFolder in the folder dialog, sets both check boxes,
    ''' clicks the save button, types the target into the save dialog and confirms the message that
    ''' follows, then reads back the file, deletes it and returns its first sheet.
    ''' </summary>
    Private Function Export(buttonName As String, fileName As String, Optional onlyThisFolder As Boolean = False, Optional fileSize As Boolean = True) As ISheet
        ' The random name goes in front, so the path still ends in fileName's extension, which
        ' picks the reader below.
        Dim target = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & fileName)
        Using form = ShowWithFolder(mFolder)
            ClickAnswering(form, "btn_browse", Press("OK"))
            CType(form.Controls("cb_onlythisfolder"), CheckBox).Checked = onlyThisFolder
            CType(form.Controls("cb_filesize"), CheckBox).Checked = fileSize
            ClickAnswering(form, buttonName, SaveAs(target), Press("OK"))
        End Using
        Using stream = File.OpenRead(target)
            Dim workbook As IWorkbook = If(fileName.EndsWith(".xlsx"), New XSSFWorkbook(stream), CType(New HSSFWorkbook(stream), IWorkbook))
            File.Delete(target)
            Return workbook.GetSheetAt(0)
        End Using
    End Function

    ''' <summary>
    ''' StringCellValue works for every cell because the export writes each value, sizes included,
    ''' as text.
    ''' </summary>
    Private Shared Function Values(row As IRow) As String()
        Return row.Cells.Select(Function(c) c.StringCellValue).ToArray()
    End Function

    <Fact>
    Public Sub SaveXlsListsNestedFilesFirstWithSizesUnderABoldHeader()
        Dim sheet = Export("btn_save", "list.xls")
        Assert.Equal({"File Name", "Path", "File Size (kb)"}, Values(sheet.GetRow(0)))
        Assert.True(sheet.GetRow(0).Cells.All(Function(c) c.CellStyle.GetFont(sheet.Workbook).IsBold))
        ' The nested file comes before the top one; sizes are bytes divided by 1000, so 2500 bytes
        ' gives "2.5" and 3 bytes gives "0.003".
        Assert.Equal({"nested.bin", Path.Combine(mFolder, "sub", "nested.bin"), "2.5"}, Values(sheet.GetRow(1)))
        Assert.Equal({"top.txt", Path.Combine(mFolder, "top.txt"), "0.003"}, Values(sheet.GetRow(2)))
        Assert.Equal(2, sheet.LastRowNum)
    End Sub

    <Fact>
    Public Sub SaveXlsxWithOnlyThisFolderAndNoSizeListsTwoColumns()
        Dim sheet = Export("btn_savexlsx", "list.xlsx", onlyThisFolder:=True, fileSize:=False)
        Assert.Equal({"File Name", "Path"}, Values(sheet.GetRow(0)))
        Assert.Equal({"top.txt", Path.Combine(mFolder, "top.txt")}, Values(sheet.GetRow(1)))
        Assert.Equal(1, sheet.LastRowNum)
    End Sub

    <Fact>
    Public Sub SaveWithoutExcelSaysSoAndWritesNothing()
        Dim excel = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Excel.dll")
        Dim target = Path.Combine(mFolder, "list.xls")
        ' With Excel.dll moved aside, the Excel object cannot be created; the form must show a
        ' message (answered OK) and write no file, and Finally restores the assembly even if the
        ' test fails.
        File.Move(excel, excel & ".off")
        Try
            Using form = ShowWithFolder(mFolder)
                ClickAnswering(form, "btn_browse", Press("OK"))
                ClickAnswering(form, "btn_save", SaveAs(target), Press("OK"))
            End Using
        Finally
            File.Move(excel & ".off", excel)
        End Try
        Assert.False(File.Exists(target))
    End Sub

    <Fact>
    Public Sub SaveLeavesAnExcelTheUserHasOpenRunning()
        Dim excel = Path.Combine(mFolder, "EXCEL")
        ' A copy of sleep named EXCEL plays an Excel the user already runs; it must still be alive
        ' after the export.
        File.Copy("/bin/sleep", excel)
        Using running = Process.Start(excel, "60")
            Export("btn_savexlsx", "list.xlsx")
            Assert.False(running.HasExited)
            running.Kill()
        End Using
    End Sub

    Private Declare Function setfsuid Lib "libc" (fsuid As Integer) As Integer
    Private Declare Function chmod Lib "libc" (path As String, mode As Integer) As Integer

    <Fact>
    Public Sub SaveSkipsASubfolderTheUserMayNotOpen()
        Dim locked = Path.Combine(mFolder, "locked")
        Directory.CreateDirectory(locked)
        ' Mode 0 denies everyone but root, so the thread's file-system uid is switched to nobody
        ' below; setfsuid returns the earlier id, which Finally puts back.
        chmod(locked, 0)
        ' This thread's file access is then that of a user who is not root (nobody).
        Dim fsuid = setfsuid(65534)
        Try
            ' Same two rows as the first test (header plus two files), so the locked folder adds
            ' nothing and does not stop the export.
            Assert.Equal(2, Export("btn_save", "list.xls").LastRowNum)
        Finally
            setfsuid(fsuid)
        End Try
    End Sub
End Class
