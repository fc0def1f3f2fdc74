''' <summary>
''' Each test makes the helper as a COM client does, by its ProgId, and answers the real dialog.
''' </summary>
Public Class cCommonDialogHelperSaveTests
    Private m_ShownTitle As String
    Private m_ShownFolder As String

    ''' <summary>
    ''' Mono's dialog takes no SendKeys, so a timer started before ShowDialog ticks in the dialog's
    ''' loop, notes its title and folder, types fileName into its file-name box and presses Save or
    ''' Cancel.
    ''' </summary>
    Private Function ShowAndAnswer(ByVal helper As Object, ByVal fileName As String, ByVal save As Boolean) As Integer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                If dialog Is Nothing Then Return
                timer.Stop()
                m_ShownTitle = dialog.Text
                Dim boxes = dialog.Controls.OfType(Of ComboBox)()
                m_ShownFolder = boxes.First(Function(box) box.GetType() IsNot GetType(ComboBox)).Text
                boxes.First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                If save Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
            End Sub
        timer.Start()
        Try
            Return helper.ShowDialog()
        Finally
            timer.Dispose()
        End Try
    End Function

    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    <Fact>
    Public Sub SaveReturnsOkAndTheChosenPath()
        Dim folder As String = NewFolder()
        Dim helper = CreateObject("VelvaDex.cCommonDialogHelperSave")
        helper.Filter = "Text files|*.txt|All files|*.*"
        helper.DefaultExt = "txt"
        helper.InitialDirectory = folder

        Assert.Equal(1, ShowAndAnswer(helper, "report", True))
        Assert.Equal(Path.Combine(folder, "report.txt"), helper.FileName)
    End Sub

    <Fact>
    Public Sub CancelReturnsTwoAndSettingsCarryOver()
        Dim folder As String = NewFolder()
        Dim helper = CreateObject("VelvaDex.cCommonDialogHelperSave")
        helper.Title = "Save the report"
        helper.InitialDirectory = folder
        ShowAndAnswer(helper, "", False)

        Assert.Equal(2, ShowAndAnswer(helper, "", False))
        Assert.Equal("Save the report", m_ShownTitle)
        Assert.Equal(Path.GetFileName(folder), m_ShownFolder)
    End Sub

    <Fact>
    Public Sub FilterWithAnUnmatchedPairIsRefused()
        Dim helper = CreateObject("VelvaDex.cCommonDialogHelperSave")
        Assert.Throws(Of ArgumentException)(Sub() helper.Filter = "Text files")
    End Sub
End Class
