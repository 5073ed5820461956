''' <summary>
''' Does the COM host's part: makes Webmedia.functions by its ProgId, calls the function that
''' the first argument names with the other arguments, and prints what comes back.
''' </summary>
Module Example
    Sub Main(ByVal args() As String)
        Dim webmedia As Object = CreateObject("Webmedia.functions")
        Dim arguments(args.Length - 2) As Object
        Array.Copy(args, 1, arguments, 0, args.Length - 1)
        Console.WriteLine(CallByName(webmedia, args(0), CallType.Method, arguments))
    End Sub
End Module
