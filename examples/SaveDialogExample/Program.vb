''' <summary>
''' Does what a VB6 client does: makes the helper by its ProgId, late bound, shows the save dialog
''' and prints what ShowDialog returns, then, on OK, the chosen FileName.
''' </summary>
Module Program
    <STAThread>
    Sub Main(ByVal args() As String)
        Dim helper As Object = CreateObject("VelvaDex.cCommonDialogHelperSave")
        helper.Title = "Save the notes"
        helper.Filter = "Text files|*.txt|All files|*.*"
        helper.DefaultExt = "txt"
        helper.InitialDirectory = If(args.Length > 0, args(0), CurDir())
        Dim result As Integer = helper.ShowDialog()
        Console.WriteLine(result)
        If result = 1 Then Console.WriteLine(helper.FileName)
    End Sub
End Module
