' Stand-in for the CAD host's runtime API (Teigha.Runtime): the interface the host calls when it
' loads and unloads a plug-in, and the attribute that names a command.
Namespace Teigha.Runtime
  Public Interface IExtensionApplication
    Sub Initialize()
    Sub Terminate()
  End Interface

  <AttributeUsage(AttributeTargets.Method)>
  Public NotInheritable Class CommandMethodAttribute
    Inherits Attribute

    Public Sub New(globalName As String)
      Me.GlobalName = globalName
    End Sub

    Public ReadOnly Property GlobalName As String
  End Class
End Namespace
