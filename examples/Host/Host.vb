' The example host: does the CAD host's part of a session on the host stand-in and no more. It
' opens one new drawing, loads the plug-in DLL named on the command line, calls Initialize of each
' IExtensionApplication in it, then runs the commands read from standard input. QUIT or the end
' of input quits the application.
Imports System.Reflection
Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

Module Host
  Function Main(args As String()) As Integer
    If args.Length <> 1 Then
      Console.Error.WriteLine("usage: Host.exe <plug-in dll>")
      Return 2
    End If
    Dim editor As Bricscad.EditorInput.Editor = Application.DocumentManager.Add("Drawing1.dwg").Editor
    Dim plugInTypes As Type() = Assembly.LoadFrom(args(0)).GetTypes()

    For Each appType As Type In plugInTypes.Where(Function(t) GetType(IExtensionApplication).IsAssignableFrom(t) AndAlso Not t.IsAbstract)
      Try
        CType(Activator.CreateInstance(appType), IExtensionApplication).Initialize()
      Catch ex As System.Exception
        editor.WriteMessage(vbLf & "Exception in " & appType.FullName & ".Initialize: " & ex.Message)
      End Try
    Next

    Dim commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
    For Each method As MethodInfo In plugInTypes.SelectMany(Function(t) t.GetMethods())
      Dim command As CommandMethodAttribute = method.GetCustomAttribute(Of CommandMethodAttribute)()
      If command IsNot Nothing Then commands(command.GlobalName) = method
    Next

    Do
      editor.PostCommandPrompt()
      Dim line As String = Console.ReadLine()
      If line Is Nothing OrElse line.Trim().Equals("QUIT", StringComparison.OrdinalIgnoreCase) Then Exit Do
      Console.WriteLine(line)
      Dim method As MethodInfo = Nothing
      If Not commands.TryGetValue(line.Trim(), method) Then
        editor.WriteMessage(vbLf & "Unknown command """ & line.Trim() & """.")
        Continue Do
      End If
      Try
        method.Invoke(If(method.IsStatic, Nothing, Activator.CreateInstance(method.DeclaringType)), Nothing)
      Catch ex As TargetInvocationException
        editor.WriteMessage(vbLf & "Exception in command " & line.Trim() & ": " & ex.InnerException.Message)
      End Try
    Loop
    Console.WriteLine()
    Application.Quit()
    Return 0
  End Function
End Module
