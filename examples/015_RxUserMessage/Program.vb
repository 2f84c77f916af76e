' Does what a protection wrapper does: builds the licence parameters from the command line, calls
' UserMessage.ShowMessage and prints the button pressed in the dialog.
' Usage: xvfb-run -a mono bin/015_RxUserMessage/ShowLicenceMessage.exe ERRORCODE FIRMCODE PRODUCTCODE FEATURECODE
Imports RxUserMessage

Module Program
    Function Main(args As String()) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("Usage: ShowLicenceMessage ERRORCODE FIRMCODE PRODUCTCODE FEATURECODE")
            Return 2
        End If
        Dim licence As New Dictionary(Of String, Object) From {
            {"FirmCode", UInt32.Parse(args(1))}, {"ProductCode", UInt32.Parse(args(2))}, {"FeatureCode", UInt32.Parse(args(3))}}
        Dim parameters As New Dictionary(Of String, Object) From {{"License", licence}}
        Console.WriteLine("Button: " & New UserMessage().ShowMessage(Integer.Parse(args(0)), parameters).ToString())
        Return 0
    End Function
End Module
