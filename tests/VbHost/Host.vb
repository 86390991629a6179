''' <summary>
''' Runs one scenario of VbTests as a program, for code that looks beside Application.ExecutablePath
''' (the ffmpeg shipped beside the program). Arguments: type, Shared method, its string arguments.
''' </summary>
Module Host
    Function Main(ByVal args As String()) As Integer
        Dim tests = Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VbTests.dll"))
        Return CInt(tests.GetType(args(0)).GetMethod(args(1)).Invoke(Nothing, args.Skip(2).ToArray()))
    End Function
End Module
