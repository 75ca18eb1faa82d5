' Stand-in for the CAD host's editor (Bricscad.EditorInput): the command line. Messages go to
' standard output; a prompt writes its text and reads the user's answer from standard input:
' object handles in hex separated by spaces (a single pick may add the picked point "x,y"). An
' empty line or the end of input cancels.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Namespace Bricscad.EditorInput
  Public Enum PromptStatus
    [Error] = -5001
    Cancel = -5002
    None = 5000
    OK = 5100
  End Enum

  Public Class SelectionSet
    Private ReadOnly pIds As ObjectId()

    Friend Sub New(ids As IEnumerable(Of ObjectId))
      pIds = ids.ToArray()
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return pIds.Length
      End Get
    End Property

    Public Function GetObjectIds() As ObjectId()
      Return CType(pIds.Clone(), ObjectId())
    End Function
  End Class

  Public Class PromptSelectionResult
    Friend Sub New(status As PromptStatus, value As SelectionSet)
      Me.Status = status
      Me.Value = value
    End Sub

    Public ReadOnly Property Status As PromptStatus
    Public ReadOnly Property Value As SelectionSet
  End Class

  Public Class PromptEntityResult
    Friend Sub New(status As PromptStatus, id As ObjectId, pickedPoint As Point3d)
      Me.Status = status
      ObjectId = id
      Me.PickedPoint = pickedPoint
    End Sub

    Public ReadOnly Property Status As PromptStatus
    Public ReadOnly Property ObjectId As ObjectId
    Public ReadOnly Property PickedPoint As Point3d
  End Class

  Public Class PromptSelectionOptions
    Public Property MessageForAdding As String = "Select objects: "
  End Class

  Public Class PromptEntityOptions
    Public Sub New(message As String)
      Me.Message = message
    End Sub

    Public Property Message As String
  End Class

  ''' <summary>
  ''' Keeps the entities that pass every value: 8 layer names (comma-separated, any case), 1001 an
  ''' application that holds XData on the entity, 410 the layout ("Model" for model space).
  ''' </summary>
  Public Class SelectionFilter
    Private ReadOnly pValues As TypedValue()

    Public Sub New(values As TypedValue())
      pValues = values
    End Sub

    Friend Function Passes(ent As Entity) As Boolean
      For Each tv As TypedValue In pValues
        Dim text As String = CStr(tv.Value)
        Select Case tv.TypeCode
          Case 8
            If Not text.Split(","c).Any(Function(n) String.Equals(n.Trim(), ent.Layer, StringComparison.OrdinalIgnoreCase)) Then Return False
          Case 1001
            If ent.GetXDataForApplication(text) Is Nothing Then Return False
          Case 410
            Dim owner As String = CType(ent.OwnerId.Obj, BlockTableRecord).Name
            If Not String.Equals(If(owner = BlockTableRecord.ModelSpace, "Model", owner), text, StringComparison.OrdinalIgnoreCase) Then Return False
          ' Any other code throws here, and the names given for codes 8 and 410 match only as
          ' whole names, where the host also accepts wildcard patterns and many more codes.
          Case Else
            Throw New NotSupportedException("Selection filter code " & tv.TypeCode)
        End Select
      Next
      Return True
    End Function
  End Class

  Public Class Editor
    Private ReadOnly pDocument As ApplicationServices.Document
    Private pImplied As ObjectId() = {}
    Private pView As New ViewTableRecord()

    Friend Sub New(doc As ApplicationServices.Document)
      pDocument = doc
    End Sub

    Public ReadOnly Property Document As ApplicationServices.Document
      Get
        Return pDocument
      End Get
    End Property

    Public Sub WriteMessage(message As String, ParamArray parameter As Object())
      Console.Write(If(parameter.Length = 0, message, String.Format(message, parameter)))
    End Sub

    ''' <summary>The entities of model and paper space that are not erased, in handle order.</summary>
    Private Function Selectable(filter As SelectionFilter) As IEnumerable(Of ObjectId)
      Return pDocument.Database.Objects.OfType(Of Entity)().
        Where(Function(e) Not e.IsErased AndAlso TypeOf e.OwnerId.Obj Is BlockTableRecord AndAlso
                          CType(e.OwnerId.Obj, BlockTableRecord).IsLayout AndAlso (filter Is Nothing OrElse filter.Passes(e))).
        Select(Function(e) e.ObjectId)
    End Function

    Private Function ReadAnswer(prompt As String) As String()
      WriteMessage(vbLf & prompt)
      Dim line As String = Console.In.ReadLine()
      If line Is Nothing Then Return Nothing
      Console.WriteLine(line)
      Return line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function FindByHandle(text As String) As DBObject
      Dim handle As Long
      If Not Long.TryParse(text, Globalization.NumberStyles.HexNumber, Nothing, handle) Then Return Nothing
      Return pDocument.Database.GetByHandle(handle)
    End Function

    Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
      Dim words As String() = ReadAnswer(options.MessageForAdding)
      If words Is Nothing OrElse words.Length = 0 Then Return New PromptSelectionResult(PromptStatus.Cancel, Nothing)
      Dim allowed As New HashSet(Of ObjectId)(Selectable(filter))
      Dim picked As New List(Of ObjectId)
      For Each word As String In words
        Dim obj As DBObject = FindByHandle(word)
        If obj IsNot Nothing AndAlso allowed.Contains(obj.ObjectId) AndAlso Not picked.Contains(obj.ObjectId) Then picked.Add(obj.ObjectId)
      Next
      WriteMessage(picked.Count & " found" & vbLf)
      If picked.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
      Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(picked))
    End Function

    Public Function GetSelection(options As PromptSelectionOptions) As PromptSelectionResult
      Return GetSelection(options, Nothing)
    End Function

    ''' <summary>Asks again after a handle that names no selectable entity, as the host does.</summary>
    Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
      Do
        Dim words As String() = ReadAnswer(options.Message)
        If words Is Nothing OrElse words.Length = 0 Then Return New PromptEntityResult(PromptStatus.Cancel, ObjectId.Null, Nothing)
        Dim obj As DBObject = FindByHandle(words(0))
        If obj IsNot Nothing AndAlso Selectable(Nothing).Contains(obj.ObjectId) Then
          Dim pt As New Point3d()
          If words.Length > 1 Then
            Dim xy As Double() = words(1).Split(","c).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray()
            pt = New Point3d(xy(0), xy(1), 0.0)
          End If
          Return New PromptEntityResult(PromptStatus.OK, obj.ObjectId, pt)
        End If
        WriteMessage("*Invalid selection*")
      Loop
    End Function

    Public Function SelectAll(filter As SelectionFilter) As PromptSelectionResult
      Dim ids As ObjectId() = Selectable(filter).ToArray()
      Return New PromptSelectionResult(If(ids.Length > 0, PromptStatus.OK, PromptStatus.Error), If(ids.Length > 0, New SelectionSet(ids), Nothing))
    End Function

    ''' <summary>The pick-first selection; Error when it is empty.</summary>
    Public Function SelectImplied() As PromptSelectionResult
      Dim ids As ObjectId() = pImplied.Where(Function(id) id.IsValid AndAlso Not id.IsErased).ToArray()
      If ids.Length = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
      Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(ids))
    End Function

    Public Sub SetImpliedSelection(selectedObjects As ObjectId())
      If Not selectedObjects.SequenceEqual(pImplied) Then
        pImplied = CType(selectedObjects.Clone(), ObjectId())
        pDocument.OnImpliedSelectionChanged()
      End If
    End Sub

    ''' <summary>
    ''' Regen and UpdateScreen do nothing here, since nothing is drawn; the host regenerates the
    ''' drawing and refreshes the screen.
    ''' </summary>
    Public Sub Regen()
    End Sub

    Public Sub UpdateScreen()
    End Sub

    Public Sub PostCommandPrompt()
      WriteMessage(vbLf & "Command: ")
    End Sub

    ''' <summary>
    ''' This hands out the stored record itself, so changing it changes the view here even without
    ''' SetCurrentView; the host returns a new record each time.
    ''' </summary>
    Public Function GetCurrentView() As ViewTableRecord
      Return pView
    End Function

    Public Sub SetCurrentView(value As ViewTableRecord)
      pView = value
    End Sub
  End Class
End Namespace
