' Stand-in for the CAD host's drawing database (Teigha.DatabaseServices): a drawing held in memory,
' with handles given in order, XData, layers, registered applications, blocks with attributes and
' transactions. A transaction disposed without Commit undoes what was changed while it was open.
Imports Teigha.Geometry

Namespace Teigha.DatabaseServices
  Public Enum OpenMode
    ForRead = 0
    ForWrite = 1
    ForNotify = 2
  End Enum

  Public Structure Handle
    Public Sub New(value As Long)
      Me.Value = value
    End Sub

    Public ReadOnly Property Value As Long

    Public Overrides Function ToString() As String
      Return Hex(Value)
    End Function
  End Structure

  Public Structure ObjectId
    Friend ReadOnly Obj As DBObject

    Friend Sub New(obj As DBObject)
      Me.Obj = obj
    End Sub

    Public Shared ReadOnly Property Null As ObjectId
      Get
        Return New ObjectId(Nothing)
      End Get
    End Property

    Public ReadOnly Property IsNull As Boolean
      Get
        Return Obj Is Nothing
      End Get
    End Property

    ''' <summary>False for the null id and for an object that left the drawing (an undone insert).</summary>
    Public ReadOnly Property IsValid As Boolean
      Get
        Return Obj IsNot Nothing AndAlso Obj.Database IsNot Nothing
      End Get
    End Property

    Public ReadOnly Property IsErased As Boolean
      Get
        Return Obj IsNot Nothing AndAlso Obj.IsErased
      End Get
    End Property

    Public ReadOnly Property Handle As Handle
      Get
        Return If(Obj Is Nothing, New Handle(0), Obj.Handle)
      End Get
    End Property

    Public ReadOnly Property Database As Database
      Get
        Return If(Obj Is Nothing, Nothing, Obj.Database)
      End Get
    End Property

    Public Shared Operator =(a As ObjectId, b As ObjectId) As Boolean
      Return a.Obj Is b.Obj
    End Operator

    Public Shared Operator <>(a As ObjectId, b As ObjectId) As Boolean
      Return a.Obj IsNot b.Obj
    End Operator

    Public Overrides Function Equals(obj As Object) As Boolean
      Return TypeOf obj Is ObjectId AndAlso Me = DirectCast(obj, ObjectId)
    End Function

    Public Overrides Function GetHashCode() As Integer
      Return Handle.Value.GetHashCode()
    End Function

    Public Overrides Function ToString() As String
      Return "(" & Handle.ToString() & ")"
    End Function
  End Structure

  Public Class ObjectIdCollection
    Inherits System.Collections.ObjectModel.Collection(Of ObjectId)

    Public Sub New()
    End Sub

    Public Sub New(ids As ObjectId())
      For Each id As ObjectId In ids
        Add(id)
      Next
    End Sub
  End Class

  Public Structure TypedValue
    Public Sub New(typeCode As Integer, value As Object)
      Me.TypeCode = CShort(typeCode)
      Me.Value = value
    End Sub

    Public ReadOnly Property TypeCode As Short
    Public ReadOnly Property Value As Object
  End Structure

  Public Class ResultBuffer
    Implements IEnumerable, IDisposable

    Private ReadOnly pValues As New List(Of TypedValue)

    Public Sub New(ParamArray values As TypedValue())
      pValues.AddRange(values)
    End Sub

    Public Sub Add(value As TypedValue)
      pValues.Add(value)
    End Sub

    Public Function AsArray() As TypedValue()
      Return pValues.ToArray()
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return pValues.GetEnumerator()
    End Function

    ''' <summary>
    ''' This is empty here; the host's ResultBuffer frees its unmanaged memory on Dispose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
  End Class

  Public Class Database
    Private pNextHandle As Long = 1
    ''' <summary>Every object of the drawing, in the order of its handle.</summary>
    Friend ReadOnly Objects As New List(Of DBObject)

    Public Sub New()
      TransactionManager = New TransactionManager()
      BlockTableId = AddObject(New BlockTable(), ObjectId.Null)
      LayerTableId = AddObject(New LayerTable(), ObjectId.Null)
      RegAppTableId = AddObject(New RegAppTable(), ObjectId.Null)
      Clayer = CType(LayerTableId.Obj, SymbolTable).Add(New LayerTableRecord() With {.Name = "0"})
      CType(RegAppTableId.Obj, SymbolTable).Add(New RegAppTableRecord() With {.Name = "ACAD"})
      CurrentSpaceId = CType(BlockTableId.Obj, SymbolTable).Add(New BlockTableRecord() With {.Name = BlockTableRecord.ModelSpace})
      CType(BlockTableId.Obj, SymbolTable).Add(New BlockTableRecord() With {.Name = BlockTableRecord.PaperSpace})
    End Sub

    Public ReadOnly Property TransactionManager As TransactionManager
    Public ReadOnly Property BlockTableId As ObjectId
    Public ReadOnly Property LayerTableId As ObjectId
    Public ReadOnly Property RegAppTableId As ObjectId
    Public ReadOnly Property CurrentSpaceId As ObjectId
    Public Property Clayer As ObjectId

    ''' <summary>Gives the object the next handle and puts it in the drawing under its owner.</summary>
    Friend Function AddObject(obj As DBObject, owner As ObjectId) As ObjectId
      If obj.Database IsNot Nothing Then Throw New InvalidOperationException("eAlreadyInDb")
      obj.pDatabase = Me
      obj.pHandle = pNextHandle
      obj.OwnerId = owner
      pNextHandle += 1
      Objects.Add(obj)
      obj.Changing(Sub()
                     Objects.Remove(obj)
                     obj.pDatabase = Nothing
                   End Sub)
      Return obj.ObjectId
    End Function

    Friend Function OwnedBy(owner As DBObject) As IEnumerable(Of DBObject)
      Return Objects.Where(Function(o) o.OwnerId.Obj Is owner).ToList()
    End Function

    Friend Function GetByHandle(handle As Long) As DBObject
      Return Objects.FirstOrDefault(Function(o) o.pHandle = handle)
    End Function

    Friend Function GetLayer(name As String) As LayerTableRecord
      Dim layers As SymbolTable = CType(LayerTableId.Obj, SymbolTable)
      Return If(layers.Has(name), CType(layers(name).Obj, LayerTableRecord), Nothing)
    End Function
  End Class

  Public Class TransactionManager
    Private ReadOnly pOpen As New List(Of Transaction)

    Public Function StartTransaction() As Transaction
      Dim tr As New Transaction(Me)
      pOpen.Add(tr)
      Return tr
    End Function

    ''' <summary>
    ''' Here this gives an ordinary transaction that becomes TopTransaction and receives the undo
    ''' steps of later changes; in the host, an open-close transaction stays outside the transaction
    ''' stack.
    ''' </summary>
    Public Function StartOpenCloseTransaction() As Transaction
      Return StartTransaction()
    End Function

    Public ReadOnly Property TopTransaction As Transaction
      Get
        Return pOpen.LastOrDefault()
      End Get
    End Property

    ''' <summary>A committed transaction hands its undo steps to the one it is nested in.</summary>
    Friend Sub Ended(tr As Transaction, committed As Boolean)
      pOpen.Remove(tr)
      If committed Then
        If TopTransaction IsNot Nothing Then TopTransaction.Undo.AddRange(tr.Undo)
      Else
        For i As Integer = tr.Undo.Count - 1 To 0 Step -1
          tr.Undo(i)()
        Next
      End If
      tr.Undo.Clear()
    End Sub
  End Class

  Public Class Transaction
    Implements IDisposable

    Private ReadOnly pManager As TransactionManager
    Private pEnded As Boolean = False
    Friend ReadOnly Undo As New List(Of Action)

    Friend Sub New(manager As TransactionManager)
      pManager = manager
    End Sub

    Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
      Return GetObject(id, mode, False)
    End Function

    ''' <summary>Refuses, as the host does, an erased object and writing to an entity on a locked layer.</summary>
    Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean) As DBObject
      ' Here failures throw ArgumentException or InvalidOperationException named after the status,
      ' where the host throws its runtime exception carrying an ErrorStatus. The mode is kept
      ' nowhere, so an object opened ForRead can still be changed here, which the host refuses
      ' with eNotOpenForWrite.
      If Not id.IsValid Then Throw New ArgumentException("eNullObjectId")
      If id.IsErased AndAlso Not openErased Then Throw New InvalidOperationException("eWasErased")
      Dim ent As Entity = TryCast(id.Obj, Entity)
      If mode = OpenMode.ForWrite AndAlso ent IsNot Nothing Then
        Dim layer As LayerTableRecord = id.Database.GetLayer(ent.Layer)
        If layer IsNot Nothing AndAlso layer.IsLocked Then Throw New InvalidOperationException("eOnLockedLayer")
      End If
      Return id.Obj
    End Function

    ''' <summary>Objects join the drawing when they are appended; undoing that is already recorded.</summary>
    Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
      If add AndAlso obj.Database Is Nothing Then Throw New InvalidOperationException("eNotInDatabase")
    End Sub

    Public Sub Commit()
      If Not pEnded Then pEnded = True : pManager.Ended(Me, True)
    End Sub

    Public Sub Abort()
      If Not pEnded Then pEnded = True : pManager.Ended(Me, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      Abort()
    End Sub
  End Class

  Public MustInherit Class DBObject
    Implements IDisposable

    Friend pDatabase As Database
    Friend pHandle As Long
    Private pErased As Boolean = False
    ''' <summary>One array per application, each starting with its 1001 name.</summary>
    Private pXData As New List(Of TypedValue())
    Private Const XDataSizeMax As Integer = 16383

    Public ReadOnly Property Database As Database
      Get
        Return pDatabase
      End Get
    End Property

    Public ReadOnly Property ObjectId As ObjectId
      Get
        Return If(pDatabase Is Nothing, ObjectId.Null, New ObjectId(Me))
      End Get
    End Property

    Public ReadOnly Property Handle As Handle
      Get
        Return New Handle(pHandle)
      End Get
    End Property

    Public Property OwnerId As ObjectId

    Public ReadOnly Property IsErased As Boolean
      Get
        Return pErased
      End Get
    End Property

    ''' <summary>
    ''' Reads all applications' data. Setting it replaces the data of each application it names;
    ''' an application named without values loses its data. Applications must be registered.
    ''' </summary>
    Public Property XData As ResultBuffer
      Get
        If pXData.Count = 0 Then Return Nothing
        Return New ResultBuffer(pXData.SelectMany(Function(g) g).ToArray())
      End Get
      Set(value As ResultBuffer)
        Dim groups As New List(Of TypedValue())(pXData)
        Dim current As List(Of TypedValue) = Nothing
        Dim given As New List(Of List(Of TypedValue))
        For Each tv As TypedValue In value.AsArray()
          If tv.TypeCode = 1001 Then
            current = New List(Of TypedValue) From {tv}
            given.Add(current)
          ElseIf current Is Nothing Then
            Throw New ArgumentException("eBadDxfSequence")
          Else
            current.Add(tv)
          End If
        Next
        For Each g As List(Of TypedValue) In given
          Dim app As String = CStr(g(0).Value)
          If pDatabase IsNot Nothing AndAlso Not CType(pDatabase.RegAppTableId.Obj, SymbolTable).Has(app) Then Throw New InvalidOperationException("eRegappIdNotFound")
          groups.RemoveAll(Function(x) String.Equals(CStr(x(0).Value), app, StringComparison.OrdinalIgnoreCase))
          If g.Count > 1 Then groups.Add(g.ToArray())
        Next
        If groups.SelectMany(Function(g) g).Sum(Function(tv) 2 + CStr(tv.Value).Length) > XDataSizeMax Then Throw New InvalidOperationException("eXdataSizeExceeded")
        Dim old As List(Of TypedValue()) = pXData
        Changing(Sub() pXData = old)
        pXData = groups
      End Set
    End Property

    Public Function GetXDataForApplication(appName As String) As ResultBuffer
      Dim group As TypedValue() = pXData.FirstOrDefault(Function(g) String.Equals(CStr(g(0).Value), appName, StringComparison.OrdinalIgnoreCase))
      Return If(group Is Nothing, Nothing, New ResultBuffer(group))
    End Function

    Public Sub [Erase]()
      [Erase](True)
    End Sub

    Public Sub [Erase](doErase As Boolean)
      Dim old As Boolean = pErased
      Changing(Sub() pErased = old)
      pErased = doErase
    End Sub

    ''' <summary>
    ''' This is empty here, since GetObject keeps no open mode; in the host it turns a read-opened
    ''' object into a write-opened one.
    ''' </summary>
    Public Sub UpgradeOpen()
    End Sub

    ''' <summary>Records how to undo a change, in the innermost open transaction.</summary>
    Friend Sub Changing(undo As Action)
      If pDatabase IsNot Nothing AndAlso pDatabase.TransactionManager.TopTransaction IsNot Nothing Then
        pDatabase.TransactionManager.TopTransaction.Undo.Add(undo)
      End If
    End Sub

    ''' <summary>
    ''' This is empty here; in the host, disposing an object opened outside a transaction closes it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
  End Class

  Public MustInherit Class Entity
    Inherits DBObject

    Private pLayer As String = "0"

    Public Property Layer As String
      Get
        Return pLayer
      End Get
      Set(value As String)
        Dim old As String = pLayer
        Changing(Sub() pLayer = old)
        pLayer = value
      End Set
    End Property

    Public Overridable ReadOnly Property GeometricExtents As Extents3d
      Get
        ' Every entity type here except Line throws, where the host computes extents from the
        ' entity's geometry.
        Throw New InvalidOperationException("eNullExtents")
      End Get
    End Property
  End Class

  Public Class Line
    Inherits Entity

    Public Sub New(startPoint As Point3d, endPoint As Point3d)
      Me.StartPoint = startPoint
      Me.EndPoint = endPoint
    End Sub

    Public Property StartPoint As Point3d
    Public Property EndPoint As Point3d

    Public Overrides ReadOnly Property GeometricExtents As Extents3d
      Get
        Dim ext As New Extents3d(StartPoint, StartPoint)
        ext.AddPoint(EndPoint)
        Return ext
      End Get
    End Property
  End Class

  Public Class AttributeDefinition
    Inherits Entity

    ''' <summary>
    ''' The prompt and style arguments are ignored here, so the definition has no prompt or text
    ''' style; the host's constructor sets both from them.
    ''' </summary>
    Public Sub New(position As Point3d, text As String, tag As String, prompt As String, style As ObjectId)
      Me.Position = position
      TextString = text
      Me.Tag = tag
    End Sub

    Public Property Position As Point3d
    Public Property TextString As String
    Public Property Tag As String
  End Class

  Public Class AttributeReference
    Inherits Entity

    Private pTextString As String

    ''' <summary>
    ''' The style argument is ignored here; the host sets the attribute's text style from it.
    ''' </summary>
    Public Sub New(position As Point3d, text As String, tag As String, style As ObjectId)
      Me.Position = position
      pTextString = text
      Me.Tag = tag
    End Sub

    Public Property Position As Point3d
    Public Property Tag As String

    Public Property TextString As String
      Get
        Return pTextString
      End Get
      Set(value As String)
        Dim old As String = pTextString
        Changing(Sub() pTextString = old)
        pTextString = value
      End Set
    End Property
  End Class

  Public Class BlockReference
    Inherits Entity

    Public Sub New(position As Point3d, blockTableRecord As ObjectId)
      Me.Position = position
      Me.BlockTableRecord = blockTableRecord
      ScaleFactors = New Scale3d(1.0)
      AttributeCollection = New AttributeCollection(Me)
    End Sub

    Public Property Position As Point3d
    Public Property Rotation As Double
    Public Property ScaleFactors As Scale3d
    Public ReadOnly Property BlockTableRecord As ObjectId
    Public ReadOnly Property AttributeCollection As AttributeCollection

    Public ReadOnly Property Name As String
      Get
        Return CType(BlockTableRecord.Obj, BlockTableRecord).Name
      End Get
    End Property
  End Class

  Public Class AttributeCollection
    Implements IEnumerable

    Private ReadOnly pOwner As BlockReference

    Friend Sub New(owner As BlockReference)
      pOwner = owner
    End Sub

    Public Function AppendAttribute(attRef As AttributeReference) As ObjectId
      Return pOwner.Database.AddObject(attRef, pOwner.ObjectId)
    End Function

    Public ReadOnly Property Count As Integer
      Get
        Return Ids().Count()
      End Get
    End Property

    Private Function Ids() As IEnumerable(Of ObjectId)
      If pOwner.Database Is Nothing Then Return Enumerable.Empty(Of ObjectId)()
      Return pOwner.Database.OwnedBy(pOwner).Select(Function(o) o.ObjectId)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return Ids().GetEnumerator()
    End Function
  End Class

  Public MustInherit Class SymbolTableRecord
    Inherits DBObject

    Public Property Name As String
  End Class

  ''' <summary>A table of named records; it enumerates their ids.</summary>
  Public MustInherit Class SymbolTable
    Inherits DBObject
    Implements IEnumerable

    Private Function Records() As IEnumerable(Of SymbolTableRecord)
      Return Database.OwnedBy(Me).Cast(Of SymbolTableRecord)()
    End Function

    Public Function Has(name As String) As Boolean
      Return Records().Any(Function(r) Not r.IsErased AndAlso String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Default Public ReadOnly Property Item(name As String) As ObjectId
      Get
        Dim rec As SymbolTableRecord = Records().FirstOrDefault(Function(r) Not r.IsErased AndAlso String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
        If rec Is Nothing Then Throw New KeyNotFoundException("eKeyNotFound: " & name)
        Return rec.ObjectId
      End Get
    End Property

    Public Function Add(record As SymbolTableRecord) As ObjectId
      If String.IsNullOrEmpty(record.Name) OrElse Has(record.Name) Then Throw New ArgumentException("eDuplicateRecordName: " & record.Name)
      Return Database.AddObject(record, ObjectId)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return Records().Select(Function(r) r.ObjectId).GetEnumerator()
    End Function
  End Class

  Public Class LayerTable
    Inherits SymbolTable
  End Class

  Public Class LayerTableRecord
    Inherits SymbolTableRecord

    Public Property IsFrozen As Boolean
    Public Property IsHidden As Boolean
    Public Property IsLocked As Boolean
    Public Property IsOff As Boolean

    Public ReadOnly Property IsAProxy As Boolean
      Get
        ' This is fixed at False here; the host reports whether the record is a proxy.
        Return False
      End Get
    End Property
  End Class

  Public Class RegAppTable
    Inherits SymbolTable
  End Class

  Public Class RegAppTableRecord
    Inherits SymbolTableRecord
  End Class

  Public Class BlockTable
    Inherits SymbolTable
  End Class

  ''' <summary>A block: model space, paper space or a block definition. It enumerates its entities.</summary>
  Public Class BlockTableRecord
    Inherits SymbolTableRecord
    Implements IEnumerable

    Public Const ModelSpace As String = "*Model_Space"
    Public Const PaperSpace As String = "*Paper_Space"

    Public Function AppendEntity(ent As Entity) As ObjectId
      Return Database.AddObject(ent, ObjectId)
    End Function

    Public ReadOnly Property IsLayout As Boolean
      Get
        ' Here this is decided by the name's prefix; the host's IsLayout tells whether the block
        ' belongs to a layout.
        Return Name.StartsWith("*Model_Space", StringComparison.OrdinalIgnoreCase) OrElse Name.StartsWith("*Paper_Space", StringComparison.OrdinalIgnoreCase)
      End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return Database.OwnedBy(Me).Select(Function(o) o.ObjectId).GetEnumerator()
    End Function
  End Class

  Public Class ViewTableRecord
    Public Property CenterPoint As Point2d
    Public Property Height As Double
    Public Property Width As Double
  End Class

  Public Structure Extents3d
    Private pSet As Boolean

    Public Sub New(minPoint As Point3d, maxPoint As Point3d)
      Me.MinPoint = minPoint
      Me.MaxPoint = maxPoint
      pSet = True
    End Sub

    Public Property MinPoint As Point3d
    Public Property MaxPoint As Point3d

    Public Sub AddPoint(pt As Point3d)
      If Not pSet Then
        MinPoint = pt
        MaxPoint = pt
        pSet = True
      Else
        MinPoint = New Point3d(Math.Min(MinPoint.X, pt.X), Math.Min(MinPoint.Y, pt.Y), Math.Min(MinPoint.Z, pt.Z))
        MaxPoint = New Point3d(Math.Max(MaxPoint.X, pt.X), Math.Max(MaxPoint.Y, pt.Y), Math.Max(MaxPoint.Z, pt.Z))
      End If
    End Sub
  End Structure
End Namespace
