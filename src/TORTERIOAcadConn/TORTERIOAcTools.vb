Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices

Namespace TORTERIOAcadConn
  ''' <summary>Selections and extents in the host's drawing.</summary>
  Public Class TORTERIOAcTools
    Private Const DxfLayerName As Integer = 8
    Private Const DxfLayoutName As Integer = 410
    Private Const DxfXDataAppName As Integer = 1001

    ''' <summary>
    ''' Objects on the given layers (comma-separated), in model space only when asked. UserSelect:
    ''' the user picks them after the prompt; otherwise the whole drawing. Nothing on cancel.
    ''' </summary>
    Public Shared Function getSelectionSet(AcEditor As Editor, LayerNames As String, ModelSpaceOnly As Boolean,
                                           UserSelect As Boolean, Prompt As String) As SelectionSet
      Dim filterValues As New List(Of TypedValue) From {New TypedValue(DxfLayerName, LayerNames)}
      If ModelSpaceOnly Then filterValues.Add(New TypedValue(DxfLayoutName, "Model"))
      Return getSelectionSet(AcEditor, New SelectionFilter(filterValues.ToArray()), UserSelect, Prompt)
    End Function

    ''' <summary>Objects carrying XData of that application; otherwise as getSelectionSet.</summary>
    Public Shared Function getSelectionSet_ByEEDAppName(AcEditor As Editor, AppName As String,
                                                        UserSelect As Boolean, Prompt As String) As SelectionSet
      Return getSelectionSet(AcEditor, New SelectionFilter({New TypedValue(DxfXDataAppName, AppName)}), UserSelect, Prompt)
    End Function

    Private Shared Function getSelectionSet(AcEditor As Editor, Filter As SelectionFilter,
                                            UserSelect As Boolean, Prompt As String) As SelectionSet
      Dim result As PromptSelectionResult
      If UserSelect Then
        result = AcEditor.GetSelection(New PromptSelectionOptions With {.MessageForAdding = Prompt}, Filter)
      Else
        result = AcEditor.SelectAll(Filter)
      End If
      Return If(result.Status = PromptStatus.OK, result.Value, Nothing)
    End Function

    ''' <summary>Adds to the symbol table a record, made by NewRecord, for each of the names it lacks.</summary>
    Friend Shared Sub addMissingRecords(AcTrans As Transaction, TableID As ObjectId, NewRecord As Func(Of SymbolTableRecord), ParamArray Names As String())
      Dim Table As SymbolTable = CType(AcTrans.GetObject(TableID, OpenMode.ForRead), SymbolTable)
      For Each Name As String In Names
        If Not Table.Has(Name) Then
          Table.UpgradeOpen()
          Dim Record As SymbolTableRecord = NewRecord()
          Record.Name = Name
          Table.Add(Record)
          AcTrans.AddNewlyCreatedDBObject(Record, True)
        End If
      Next
    End Sub

    ''' <summary>True with the entity's extents; False when it has none.</summary>
    Public Shared Function getObjectExtents(AcEntity As Entity, ByRef PtMin As Teigha.Geometry.Point3d,
                                            ByRef PtMax As Teigha.Geometry.Point3d) As Boolean
      Try
        Dim ext As Extents3d = AcEntity.GeometricExtents
        PtMin = ext.MinPoint
        PtMax = ext.MaxPoint
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Function
  End Class
End Namespace
