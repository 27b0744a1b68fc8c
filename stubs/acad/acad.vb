' Stand-in for AutoCAD, a CAD system that can't run here. Started as the launcher starts it, it
' prints the arguments it was given and the lines of the script file that they name.
' "acad.exe /register R18.0\ACAD-8001:804" makes that release's key, as an install would, with
' SendAppPath naming this file, so the launcher finds acad.exe in this folder.
Module acad
    Sub Main(ByVal args As String())
        Dim self As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        If args.Length = 2 AndAlso args(0) = "/register" Then
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Autodesk\AutoCAD\" & args(1) & "\MiniDump").SetValue("SendAppPath", self)
            Return
        End If
        Console.WriteLine(self & " " & String.Join(" ", args))
        For Each arg As String In args
            If System.IO.File.Exists(arg) Then Console.WriteLine(System.IO.File.ReadAllText(arg, System.Text.Encoding.Default))
        Next
    End Sub
End Module
