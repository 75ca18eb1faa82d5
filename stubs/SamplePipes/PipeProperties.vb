' Stand-in for an installed module: another product's assembly, installed beside the plug-in, that
' adds one type of ObjectProperties data. Here: pipes, with a number, a material and a diameter,
' a remark kept in an internal category, and one user-defined function that renumbers them.
Imports TORTERIO.TORTERIOAcadConn
Imports TORTERIO.TORTERIOTools

Public Class PipeProperties
  Inherits ObjectPropertiesBase

  <Browsable(True), Category("Pipe")>
  Public Property Nr As String = ""

  <Browsable(True), Category("Pipe")>
  Public Property Material As String = ""

  <Browsable(True), Category("Pipe")>
  Public Property Diameter As Double = 0.0

  <Browsable(True), Category("Internal")>
  Public Property Remark As String = ""

  ''' <summary>A pipe needs a number.</summary>
  Public Overrides ReadOnly Property isDataValid As Boolean
    Get
      Return Nr IsNot Nothing AndAlso Nr.Trim() <> ""
    End Get
  End Property

  Protected Overrides ReadOnly Property OPModuleDisplayName As String
    Get
      Return "Pipes"
    End Get
  End Property

  Protected Overrides ReadOnly Property OPModuleLabelBlockNames As List(Of String)
    Get
      Return New List(Of String) From {"PIPE_LABEL"}
    End Get
  End Property

  Protected Overrides Function OPModuleUserDefFunctions() As List(Of OPModules.OPFlexModuleItem)
    Return New List(Of OPModules.OPFlexModuleItem) From {
      New OPModules.OPFlexModuleItem("Renumber", "Renumber the drawing's pipes 1, 2, 3 ... in the order they were drawn.",
                                     New System.Drawing.Bitmap(24, 24), AddressOf Renumber)}
  End Function

  Private Shared Function Renumber(OPModule As OPModules.OPModuleItem) As Boolean
    Dim AcadDoc As Bricscad.ApplicationServices.Document = TORTERIOAcConn.AcadDocument_Current
    Dim ObjIDs As Teigha.DatabaseServices.ObjectIdCollection = OPCADTools.OPSelection_OPModule_Geom(AcadDoc.Editor, OPModule, False, "", TORTERIOMessaging.MsgTypes.ErrorSimple)
    If ObjIDs Is Nothing OrElse ObjIDs.Count = 0 Then Return False
    Using AcadDocLock As Bricscad.ApplicationServices.DocumentLock = AcadDoc.LockDocument(),
          AcTrans As Teigha.DatabaseServices.Transaction = AcadDoc.Database.TransactionManager.StartTransaction()
      Dim Nr As Integer = 0
      For Each ObjID As Teigha.DatabaseServices.ObjectId In ObjIDs
        Dim Pipe As PipeProperties = CType(getDataFromObject(ObjID, AcTrans, OPModule), PipeProperties)
        If Pipe IsNot Nothing Then
          Nr += 1
          Pipe.Nr = Nr.ToString()
          Pipe.saveDataToObject(AcadDoc, AcTrans, True)
        End If
      Next
      AcTrans.Commit()
    End Using
    Return True
  End Function
End Class
