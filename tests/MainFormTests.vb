'One test a job of ../shared/jobs.md, through MainForm as the program shows it, and the rules they rest on.
'The program keeps Setting and ColWidth in its own folder, which under dotnet test is the test host's.
Public NotInheritable Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' SettingFile and WidthFolder sit in the program folder and are shared by all tests, so the
    ''' constructor and Dispose both clear them to keep one test's saved place or widths from
    ''' reaching another.
    ''' </summary>
    Private Shared ReadOnly SettingFile As String = IO.Path.Combine(Application.StartupPath, "Setting")
    Private Shared ReadOnly WidthFolder As String = IO.Path.Combine(Application.StartupPath, "ColWidth")
    ''' <summary>
    ''' Work is a new random temp folder for each test instance, holding the input and output CSV
    ''' files.
    ''' </summary>
    Private ReadOnly Work As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly Forms As New List(Of MainForm)

    Public Sub New()
        ' Cleaning first removes leftovers from an earlier run; Forms is still empty here, and
        ' Work does not exist yet, which the Exists check allows.
        Dispose()
        IO.Directory.CreateDirectory(Work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Forms
            f.Dispose()
        Next
        ' File.Delete does nothing for a missing file, while Directory.Delete throws for a missing
        ' folder, hence the Exists check only on folders.
        IO.File.Delete(SettingFile)
        For Each folder In {WidthFolder, Work}
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Next
    End Sub

    Private Function Started(setting As String) As MainForm
        ' Nothing starts the form with no saved place; a string becomes the whole Setting file,
        ' read as left,top,width,height.
        If setting Is Nothing Then IO.File.Delete(SettingFile) Else IO.File.WriteAllText(SettingFile, setting)
        Dim f As New MainForm()
        Forms.Add(f)
        f.Show()
        ' DoEvents lets the pending show and load messages run before the test reads the form.
        Application.DoEvents()
        Return f
    End Function

    Private Function Loaded(encoding As String, ParamArray lines() As String) As MainForm
        Dim f As MainForm = Started(Nothing)
        f.CmbEnc.SelectedItem = encoding
        f.TxtFile.Text = IO.Path.Combine(Work, "in.csv")
        ' The file is written in the same encoding that is selected, so a correct read gives the
        ' lines back unchanged.
        IO.File.WriteAllLines(f.TxtFile.Text, lines, Text.Encoding.GetEncoding(encoding))
        f.BtnLoad.PerformClick()
        Return f
    End Function

    Private Shared Function Row(f As MainForm, index As Integer) As String()
        ' Cells that a short line left unfilled come back as Nothing.
        Return Enumerable.Range(0, f.DgvList.ColumnCount).Select(Function(c) CStr(f.DgvList.Item(c, index).Value)).ToArray()
    End Function

    <Fact>
    Public Sub Start_OpensWithShiftJisAtTheSettingsPlace()
        ' Setting 40,30,760,560 gives a form at (40,30) sized 760 by 560.
        Dim f As MainForm = Started("40,30,760,560")
        Assert.Equal("CSVEditor", f.Text)
        Assert.Equal("Shift-Jis", f.CmbEnc.Text)
        Assert.Equal(New Rectangle(40, 30, 760, 560), f.Bounds)
    End Sub

    <Fact>
    Public Sub Start_KeepsTheCentredPlaceWithFewerThanFourFieldsAndReadsBadNumbersAsZero()
        ' With three fields the place stays where a start without Setting puts it; with "x" as
        ' left, the left is 0 while top still comes from the file.
        Dim centred As Point = Started(Nothing).Location
        Assert.Equal(centred, Started("40,30,760").Location)
        Assert.Equal(New Point(0, 30), Started("x,30,760,560").Location)
    End Sub

    <Fact>
    Public Sub ChooseFile_PutsThePathFromTheDialogInTheFileBox()
        Dim chosen As String = IO.Path.Combine(Work, "chosen.csv")
        IO.File.WriteAllText(chosen, "a")
        Dim f As MainForm = Started(Nothing)
        ' The answerer types chosen into the file dialog and accepts it; leaving Using stops its
        ' timer.
        Using answer As New DialogAnswerer(chosen)
            f.BtnFile.PerformClick()
        End Using
        Assert.Equal(chosen, f.TxtFile.Text)
        Assert.Equal(Application.StartupPath & "\", f.OfdFile.InitialDirectory)
    End Sub

    <Fact>
    Public Sub Load_ReadsTheChosenEncodingIntoColumnsFromTheFirstLine()
        ' The first line has three fields, so there are three columns; "1,2""3"",4,5" becomes 1,
        ' 23, 4, with quotes dropped inside a field and the fifth field lost, while the quoted
        ' "d,e" keeps its comma.
        Dim f As MainForm = Loaded("EUC-JP", """a"",""b"",""c""", "日本,x", "1,2""3"",4,5", """d,e"",f")
        Assert.Equal({"Col1", "Col2", "Col3"}, f.DgvList.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Assert.Equal({"a", "b", "c"}, Row(f, 0))
        Assert.Equal({"日本", "x", Nothing}, Row(f, 1))
        Assert.Equal({"1", "23", "4"}, Row(f, 2))
        Assert.Equal({"d,e", "f", Nothing}, Row(f, 3))
        Assert.Equal("4件読み込みました", f.TssText.Text)
        Assert.False(f.TsProgress.Visible)
    End Sub

    <Fact>
    Public Sub LoadOfAMissingFileAndSaveOfAnEmptyGrid_SaySo()
        Dim f As MainForm = Started(Nothing)
        ' With no paths queued, any file dialog is closed, and each message box has its text
        ' recorded before its first button is pressed.
        Using answer As New DialogAnswerer()
            f.BtnLoad.PerformClick()
            Assert.Equal(0, f.DgvList.ColumnCount)
            f.BtnSave.PerformClick()
            Assert.Contains("指定されたファイルはありません", answer.Messages)
            Assert.Contains("保存する内容がありません", answer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub EditMarking_TurnsAnEditedCellRedAndBackToBlack()
        Dim f As MainForm = Loaded("Shift-Jis", "a,b")
        Dim cell As DataGridViewCell = f.DgvList.Item(0, 0)
        ' Typing back the loaded "a" turns the cell black again, so the colour follows a
        ' comparison with the loaded value, not just whether an edit happened.
        For Each typed In {"changed", "a"}
            f.DgvList.CurrentCell = cell
            f.DgvList.BeginEdit(True)
            f.DgvList.EditingControl.Text = typed
            f.DgvList.CurrentCell = f.DgvList.Item(1, 0)
            Assert.Equal(If(typed = "a", Color.Black, Color.Red), cell.Style.ForeColor)
        Next
    End Sub

    <Fact>
    Public Sub CurrentCell_IsShownOneBased()
        Dim f As MainForm = Loaded("Shift-Jis", "a,b", "c,d", "e,f")
        f.DgvList.CurrentCell = f.DgvList.Item(1, 2)
        ' Item(1, 2) is column index 1, row index 2, shown as Col:2 Row:3.
        Assert.Equal("Col:2  Row:3", f.TssLoc.Text)
    End Sub

    <Fact>
    Public Sub Save_WritesQuotedCellsAndWidthsThatALoadGivesBack()
        Dim target As String = IO.Path.Combine(Work, "out.csv")
        IO.File.WriteAllText(target, "old")
        Dim f As MainForm = Loaded("EUC-JP", "a,日本", "c")
        ' The second column keeps width 100, giving "123,100," in a ColWidth file named after the
        ' saved file; loading that path again brings back 123.
        f.DgvList.Columns(0).Width = 123
        Using answer As New DialogAnswerer(target)
            f.BtnSave.PerformClick()
            Assert.Contains("CSV保存が完了しました", answer.Messages)
        End Using
        ' Each cell is written in quotes, the short row gets an empty quoted field, and the old
        ' text is replaced.
        Assert.Equal({"""a"",""日本""", """c"",""""" }, IO.File.ReadAllLines(target, Text.Encoding.GetEncoding("EUC-JP")))
        Assert.Equal("123,100,", IO.File.ReadAllText(IO.Path.Combine(WidthFolder, "out.csv")).Trim())
        f.TxtFile.Text = target
        f.BtnLoad.PerformClick()
        Assert.Equal(123, f.DgvList.Columns(0).Width)
        'A folder that takes no new file: the failure is shown, not success.
        Using answer As New DialogAnswerer("/proc/out.csv")
            f.BtnSave.PerformClick()
            Assert.NotEmpty(answer.Messages)
            Assert.DoesNotContain("CSV保存が完了しました", answer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Close_ReplacesSettingWithThePlaceAndMakesTheWidthFolder()
        Dim f As MainForm = Started("1,2,700,500")
        ' The expected place is read from the shown form, since Close records the bounds the form
        ' actually has.
        Dim expected As String = f.Left & "," & f.Top & "," & f.Width & "," & f.Height
        f.Close()
        Assert.Equal(expected, IO.File.ReadAllText(SettingFile))
        Assert.True(IO.Directory.Exists(WidthFolder))
    End Sub
End Class
