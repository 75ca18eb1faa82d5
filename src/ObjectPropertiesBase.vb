Imports System.ComponentModel
Imports System.Reflection
Imports TORTERIO.TORTERIOTools
Imports Teigha.DatabaseServices

''' <summary>
''' One module's dataset on one drawing object. A module is a public subclass: its data fields are
''' its own public properties marked Browsable(True). They are stored as XData of the module's
''' application: (1001 application) then, per field, (1000 field name) and its value, whose type
''' code keeps the value's type. Every object holding data is also marked with the application
''' EEDAppNameGroup, whose values name the modules' applications on it.
''' </summary>
Public MustInherit Class ObjectPropertiesBase
  Private Const DxfText As Integer = 1000
  Private Const DxfXDataAppName As Integer = 1001
  Private Const DxfHandle As Integer = 1005
  Private Const DxfReal As Integer = 1040
  Private Const DxfInteger16 As Integer = 1070
  Private Const DxfInteger32 As Integer = 1071
  ''' <summary>The application that records on a label block which object it labels.</summary>
  Private Const EEDAppNameLabel As String = "TORTERIO_OPLABEL"

  <Browsable(False)>
  Public Property ObjectID As ObjectId = ObjectId.Null

  ''' <summary>The module this dataset belongs to; set by OPModuleItem.getNewInstance.</summary>
  Friend Property OPModule As OPModules.OPModuleItem

  ''' <summary>A module overrides this with its rule; data that is not valid is not saved.</summary>
  <Browsable(False)>
  Public Overridable ReadOnly Property isDataValid As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>Whether objects for this dataset are picked in model space only.</summary>
  <Browsable(False)>
  Public Overridable ReadOnly Property selectModelSpaceOnly As Boolean
    Get
      Return True
    End Get
  End Property

#Region "What a module offers"
  Protected Friend Overridable ReadOnly Property OPModuleDisplayName As String
    Get
      Return Me.GetType().Name
    End Get
  End Property

  ''' <summary>The names of the blocks that can label this module's objects.</summary>
  Protected Friend Overridable ReadOnly Property OPModuleLabelBlockNames As List(Of String)
    Get
      Return New List(Of String)
    End Get
  End Property

  Protected Friend Overridable Function OPModuleUserDefFunctions() As List(Of OPModules.OPFlexModuleItem)
    Return New List(Of OPModules.OPFlexModuleItem)
  End Function

  Friend ReadOnly Property EEDAppName As String
    Get
      Return "OP_" & Me.GetType().FullName.Replace(".", "_").Replace("+", "_")
    End Get
  End Property
#End Region

#Region "Reading"
  ''' <summary>That module's dataset on the object; Nothing when it holds none or one of a different structure.</summary>
  Public Shared Function getDataFromObject(ObjID As ObjectId, AcTrans As Transaction, OPModule As OPModules.OPModuleItem) As ObjectPropertiesBase
    If OPModule Is Nothing OrElse Not ObjID.IsValid OrElse ObjID.IsErased Then Return Nothing
    Try
      Dim OPObj As ObjectPropertiesBase = OPModule.getNewInstance()
      Dim XData As ResultBuffer = AcTrans.GetObject(ObjID, OpenMode.ForRead).GetXDataForApplication(OPObj.EEDAppName)
      If XData Is Nothing OrElse Not OPObj.DataFromXData(XData.AsArray()) Then Return Nothing
      OPObj.ObjectID = ObjID
      Return OPObj
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Shared Function getOPObjectsFromSelectionSet(SelSet As Bricscad.EditorInput.SelectionSet, OPModule As OPModules.OPModuleItem) As List(Of ObjectPropertiesBase)
    Dim OPObjs As New List(Of ObjectPropertiesBase)
    If SelSet Is Nothing OrElse SelSet.Count = 0 OrElse OPModule Is Nothing Then Return OPObjs
    Using AcTrans As Transaction = SelSet.GetObjectIds()(0).Database.TransactionManager.StartOpenCloseTransaction()
      For Each ObjID As ObjectId In SelSet.GetObjectIds()
        Dim OPObj As ObjectPropertiesBase = getDataFromObject(ObjID, AcTrans, OPModule)
        If OPObj IsNot Nothing Then OPObjs.Add(OPObj)
      Next
    End Using
    Return OPObjs
  End Function

  Private Function DataFields() As PropertyInfo()
    Return Me.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.DeclaredOnly Or BindingFlags.Public).
      Where(Function(p) p.GetCustomAttributes(GetType(BrowsableAttribute), False).Cast(Of BrowsableAttribute)().Any(Function(a) a.Browsable)).ToArray()
  End Function

  ''' <summary>Sets the fields from (name, value) pairs; False unless they name exactly this module's fields.</summary>
  Private Function DataFromXData(Values As TypedValue()) As Boolean
    Dim Fields As Dictionary(Of String, PropertyInfo) = DataFields().ToDictionary(Function(p) p.Name)
    If Values.Length - 1 <> Fields.Count * 2 Then Return False
    For i As Integer = 1 To Values.Length - 1 Step 2
      Dim Field As PropertyInfo = Nothing
      If Values(i).TypeCode <> DxfText OrElse Not Fields.TryGetValue(CStr(Values(i).Value), Field) Then Return False
      Dim FieldType As Type = If(Nullable.GetUnderlyingType(Field.PropertyType), Field.PropertyType)
      Dim Value As Object = Values(i + 1).Value
      If Values(i + 1).TypeCode = DxfText AndAlso CStr(Value) = "" AndAlso FieldType IsNot GetType(String) Then
        Value = Nothing
      ElseIf FieldType.IsEnum Then
        Value = [Enum].ToObject(FieldType, Value)
      Else
        Value = Convert.ChangeType(Value, FieldType, Globalization.CultureInfo.InvariantCulture)
      End If
      Field.SetValue(Me, Value)
      Fields.Remove(Field.Name)
    Next
    Return True
  End Function
#End Region

#Region "Writing"
  ''' <summary>Writes this dataset to that object; False, with a message, when it cannot.</summary>
  Public Function saveDataToObjectNew(AcadDoc As Bricscad.ApplicationServices.Document, AcTrans As Transaction, ObjID As ObjectId) As Boolean
    Try
      RegisterApps(AcadDoc.Database, AcTrans, EEDAppName, OPModules.OPModuleItem.EEDAppNameGroup)
      Dim AcObj As DBObject = AcTrans.GetObject(ObjID, OpenMode.ForWrite)
      AcObj.XData = DataToXData()
      Dim Apps As List(Of String) = GroupApps(AcObj)
      If Not Apps.Contains(EEDAppName) Then
        Apps.Add(EEDAppName)
        AcObj.XData = GroupXData(Apps)
      End If
      Return True
    Catch ex As Exception
      TORTERIOMessaging.MessageAdd("Could not save data to object " & Hex(ObjID.Handle.Value), "TORTERIO.ObjectPropertiesBase.saveDataToObjectNew", ex)
      Return False
    End Try
  End Function

  ''' <summary>Writes this dataset back to its own object; with CheckDataValid, data that is not valid is refused.</summary>
  Public Function saveDataToObject(AcadDoc As Bricscad.ApplicationServices.Document, AcTrans As Transaction, CheckDataValid As Boolean) As Boolean
    If Not ObjectID.IsValid OrElse ObjectID.IsErased Then Return False
    If CheckDataValid AndAlso Not isDataValid Then
      TORTERIOMessaging.MessageAdd("Data not valid, object " & Hex(ObjectID.Handle.Value) & " not changed.", "TORTERIO.ObjectPropertiesBase.saveDataToObject", Nothing, TORTERIOMessaging.MsgTypes.ErrorSimple)
      Return False
    End If
    Return saveDataToObjectNew(AcadDoc, AcTrans, ObjectID)
  End Function

  ''' <summary>Removes this module's data from its object, and the group mark when no module's data is left.</summary>
  Public Function removeDataFromObject(AcTrans As Transaction) As Boolean
    Try
      Dim AcObj As DBObject = AcTrans.GetObject(ObjectID, OpenMode.ForWrite)
      If AcObj.GetXDataForApplication(EEDAppName) Is Nothing Then Return False
      AcObj.XData = New ResultBuffer(New TypedValue(DxfXDataAppName, EEDAppName))
      Dim Apps As List(Of String) = GroupApps(AcObj)
      Apps.Remove(EEDAppName)
      AcObj.XData = GroupXData(Apps)
      Return True
    Catch ex As Exception
      TORTERIOMessaging.MessageAdd("Could not remove data from object " & Hex(ObjectID.Handle.Value), "TORTERIO.ObjectPropertiesBase.removeDataFromObject", ex)
      Return False
    End Try
  End Function

  ''' <summary>Records on the label which object it labels, under an application of its own, so the module's grid leaves it out.</summary>
  Public Function saveDataBasicsToLabel(AcTrans As Transaction, BlockRefID As ObjectId) As Boolean
    Try
      RegisterApps(BlockRefID.Database, AcTrans, EEDAppNameLabel)
      AcTrans.GetObject(BlockRefID, OpenMode.ForWrite).XData = New ResultBuffer(New TypedValue(DxfXDataAppName, EEDAppNameLabel),
                                                                               New TypedValue(DxfHandle, Hex(ObjectID.Handle.Value)),
                                                                               New TypedValue(DxfText, EEDAppName))
      Return True
    Catch ex As Exception
      TORTERIOMessaging.MessageAdd("Could not mark label " & Hex(BlockRefID.Handle.Value), "TORTERIO.ObjectPropertiesBase.saveDataBasicsToLabel", ex)
      Return False
    End Try
  End Function

  ''' <summary>Each attribute of the label whose tag is a data field's name gets that field's value as text.</summary>
  Public Function saveDataDetailsToLabel(AcTrans As Transaction, BlockRefID As ObjectId) As Boolean
    Try
      Dim BlockRef As BlockReference = CType(AcTrans.GetObject(BlockRefID, OpenMode.ForRead), BlockReference)
      Dim Fields As PropertyInfo() = DataFields()
      For Each AttID As ObjectId In BlockRef.AttributeCollection
        Dim Tag As String = CType(AcTrans.GetObject(AttID, OpenMode.ForRead), AttributeReference).Tag
        Dim Field As PropertyInfo = Fields.FirstOrDefault(Function(p) String.Equals(p.Name, Tag, StringComparison.OrdinalIgnoreCase))
        If Field IsNot Nothing Then
          CType(AcTrans.GetObject(AttID, OpenMode.ForWrite), AttributeReference).TextString = Convert.ToString(Field.GetValue(Me), Globalization.CultureInfo.CurrentCulture)
        End If
      Next
      Return True
    Catch ex As Exception
      TORTERIOMessaging.MessageAdd("Could not fill the attributes of label " & Hex(BlockRefID.Handle.Value), "TORTERIO.ObjectPropertiesBase.saveDataDetailsToLabel", ex)
      Return False
    End Try
  End Function

  Private Function DataToXData() As ResultBuffer
    Dim XData As New ResultBuffer(New TypedValue(DxfXDataAppName, EEDAppName))
    For Each Field As PropertyInfo In DataFields()
      XData.Add(New TypedValue(DxfText, Field.Name))
      Dim Value As Object = Field.GetValue(Me)
      Select Case If(Value Is Nothing, TypeCode.Empty, Type.GetTypeCode(Value.GetType()))
        Case TypeCode.Boolean, TypeCode.Byte, TypeCode.SByte, TypeCode.Int16
          XData.Add(New TypedValue(DxfInteger16, Convert.ToInt16(Value)))
        Case TypeCode.UInt16, TypeCode.Int32
          XData.Add(New TypedValue(DxfInteger32, Convert.ToInt32(Value)))
        Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal
          XData.Add(New TypedValue(DxfReal, Convert.ToDouble(Value)))
        Case Else
          XData.Add(New TypedValue(DxfText, Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)))
      End Select
    Next
    Return XData
  End Function

  ''' <summary>The module applications named by the object's group mark.</summary>
  Private Shared Function GroupApps(AcObj As DBObject) As List(Of String)
    Dim Group As ResultBuffer = AcObj.GetXDataForApplication(OPModules.OPModuleItem.EEDAppNameGroup)
    If Group Is Nothing Then Return New List(Of String)
    Return Group.AsArray().Skip(1).Select(Function(tv) CStr(tv.Value)).ToList()
  End Function

  ''' <summary>The group mark naming those applications; with none it removes the mark.</summary>
  Private Shared Function GroupXData(Apps As List(Of String)) As ResultBuffer
    Dim Group As New ResultBuffer(New TypedValue(DxfXDataAppName, OPModules.OPModuleItem.EEDAppNameGroup))
    For Each App As String In Apps
      Group.Add(New TypedValue(DxfText, App))
    Next
    Return Group
  End Function

  Private Shared Sub RegisterApps(AcDB As Database, AcTrans As Transaction, ParamArray AppNames As String())
    TORTERIOAcadConn.TORTERIOAcTools.addMissingRecords(AcTrans, AcDB.RegAppTableId, Function() New RegAppTableRecord(), AppNames)
  End Sub
#End Region
End Class
