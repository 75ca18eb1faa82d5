Imports Bricscad.EditorInput
Imports TORTERIO.TORTERIOAcadConn
Imports TORTERIO.TORTERIOTools
Imports Teigha.DatabaseServices

''' <summary>Drawing work on the module types: selections of their objects and label blocks.</summary>
Public Class OPCADTools
  ''' <summary>
  ''' The objects carrying that module's data: picked by the user after the prompt, or (UserSelect
  ''' False) all of the drawing. Nothing when there is no drawing or no pick.
  ''' </summary>
  Public Shared Function OPSelection_OPModule_Geom(AcEditor As Editor, OPModule As OPModules.OPModuleItem, UserSelect As Boolean,
                                                   Prompt As String, MsgType As TORTERIOMessaging.MsgTypes) As ObjectIdCollection
    If AcEditor Is Nothing OrElse OPModule Is Nothing Then Return Nothing
    Try
      Dim SelSet As SelectionSet = TORTERIOAcTools.getSelectionSet_ByEEDAppName(AcEditor, OPModule.OPModule_EEDAppName, UserSelect, Prompt)
      If SelSet Is Nothing Then Return New ObjectIdCollection()
      Return New ObjectIdCollection(SelSet.GetObjectIds())
    Catch ex As Exception
      TORTERIOMessaging.MessageAdd("Error selecting objects of type " & OPModule.OPModule_DisplayName, "TORTERIO.OPCADTools.OPSelection_OPModule_Geom", ex, MsgType)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' The user picks one object; one without that module's data is refused with RejectMessage and
  ''' the pick is asked again. Nothing on cancel.
  ''' </summary>
  Public Shared Function OPSelectSingle_OPModule(AcEditor As Editor, OPModule As OPModules.OPModuleItem, Prompt As String,
                                                 RejectMessage As String, MsgType As TORTERIOMessaging.MsgTypes) As PromptEntityResult
    Do
      Dim Result As PromptEntityResult = AcEditor.GetEntity(New PromptEntityOptions(Prompt))
      If Result.Status <> PromptStatus.OK Then Return Nothing
      Using AcTrans As Transaction = Result.ObjectId.Database.TransactionManager.StartOpenCloseTransaction()
        If ObjectPropertiesBase.getDataFromObject(Result.ObjectId, AcTrans, OPModule) IsNot Nothing Then Return Result
      End Using
      TORTERIOMessaging.MessageAdd(RejectMessage, "TORTERIO.OPCADTools.OPSelectSingle_OPModule", Nothing, MsgType)
    Loop
  End Function

  ''' <summary>
  ''' Inserts the module's label block at the point in the current space, on the label layer (made
  ''' when missing; empty: the current layer), scaled and rotated as the module's label settings
  ''' say, with the block's attributes. Nothing, with a message, when the drawing lacks the block.
  ''' </summary>
  Public Shared Function insertLabelBlockBase(AcadDoc As Bricscad.ApplicationServices.Document, AcTrans As Transaction,
                                              OPObj As ObjectPropertiesBase, PickedPoint As Teigha.Geometry.Point3d) As BlockReference
    Dim OPModule As OPModules.OPModuleItem = OPObj.OPModule
    Dim AcDB As Database = AcadDoc.Database
    Dim Blocks As BlockTable = CType(AcTrans.GetObject(AcDB.BlockTableId, OpenMode.ForRead), BlockTable)
    Dim BlockName As String = OPModule.OPModule_LabelBlockName.Trim()
    If BlockName = "" OrElse BlockName.ToUpper() = "<AUTOMATIC>" Then
      BlockName = OPModule.OPModule_LabelBlockNames.FirstOrDefault(Function(n) Blocks.Has(n))
    End If
    If String.IsNullOrEmpty(BlockName) OrElse Not Blocks.Has(BlockName) Then
      TORTERIOMessaging.MessageAdd("Label block '" & OPModule.OPModule_LabelBlockName & "' is not defined in the drawing.", "TORTERIO.OPCADTools.insertLabelBlockBase", Nothing)
      Return Nothing
    End If
    Dim BlockDef As BlockTableRecord = CType(AcTrans.GetObject(Blocks(BlockName), OpenMode.ForRead), BlockTableRecord)

    Dim LayerName As String = OPModule.OPModule_LabelBlockLayer.Trim()
    If LayerName = "" Then LayerName = CType(AcTrans.GetObject(AcDB.Clayer, OpenMode.ForRead), LayerTableRecord).Name
    TORTERIOAcTools.addMissingRecords(AcTrans, AcDB.LayerTableId, Function() New LayerTableRecord(), LayerName)

    Dim Scale As Double = If(OPModule.OPModule_LabelBlockScaleFactor > 0.0, OPModule.OPModule_LabelBlockScaleFactor, 1.0)
    Dim Rotation As Double = OPModule.OPModule_LabelBlockRot90 * Math.PI / 180.0
    Dim BlockRef As New BlockReference(PickedPoint, BlockDef.ObjectId) With {
      .Layer = LayerName, .ScaleFactors = New Teigha.Geometry.Scale3d(Scale), .Rotation = Rotation}
    CType(AcTrans.GetObject(AcDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord).AppendEntity(BlockRef)
    AcTrans.AddNewlyCreatedDBObject(BlockRef, True)

    For Each EntID As ObjectId In BlockDef
      Dim AttDef As AttributeDefinition = TryCast(AcTrans.GetObject(EntID, OpenMode.ForRead), AttributeDefinition)
      If AttDef IsNot Nothing Then
        ' The definition's position, relative to the block's origin, scaled and rotated with the block.
        Dim x As Double = AttDef.Position.X * Scale
        Dim y As Double = AttDef.Position.Y * Scale
        Dim Position As New Teigha.Geometry.Point3d(PickedPoint.X + x * Math.Cos(Rotation) - y * Math.Sin(Rotation),
                                                    PickedPoint.Y + x * Math.Sin(Rotation) + y * Math.Cos(Rotation), PickedPoint.Z)
        Dim AttRef As New AttributeReference(Position, AttDef.TextString, AttDef.Tag, ObjectId.Null) With {.Layer = AttDef.Layer}
        BlockRef.AttributeCollection.AppendAttribute(AttRef)
        AcTrans.AddNewlyCreatedDBObject(AttRef, True)
      End If
    Next
    Return BlockRef
  End Function
End Class
