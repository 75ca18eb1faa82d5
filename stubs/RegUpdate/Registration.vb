' Stand-in for the licence library that the plug-in ships with. It checks no licence: every call
' is refused, for every caller, argument and setting.
Namespace Registration
  Public Class Registration
    Public Shared Function TORTERIO_isregistered(ProductName As String, ProductID As String, VersionMain As String,
                                                 BuildDate As String, ShowDialog As Boolean, Silent As Boolean,
                                                 UserKey As String, Online As Boolean) As Boolean
      Return False
    End Function
  End Class
End Namespace
