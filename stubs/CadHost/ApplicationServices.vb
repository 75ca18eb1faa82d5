' Stand-in for the CAD host's application API (Bricscad.ApplicationServices): the application, its
' open documents and their events. A document holds an in-memory drawing and a command-line editor.
Namespace Bricscad.ApplicationServices
  Public NotInheritable Class Application
    Private Sub New()
    End Sub

    Public Shared ReadOnly Property DocumentManager As New DocumentCollection()
    Public Shared ReadOnly Property Version As New Version(24, 1)
    Public Shared ReadOnly Property MainWindow As New Window()

    Public Shared Event BeginQuit As EventHandler

    ''' <summary>
    ''' Here this only raises BeginQuit: no document closes and the program keeps running, unlike
    ''' the host, which shuts down.
    ''' </summary>
    Public Shared Sub Quit()
      RaiseEvent BeginQuit(Nothing, EventArgs.Empty)
    End Sub
  End Class

  ''' <summary>The host's main window around the drawings; this stand-in draws none, so Focus has nothing to move.</summary>
  Public Class Window
    Public Sub Focus()
    End Sub
  End Class

  Public Class DocumentCollectionEventArgs
    Inherits EventArgs

    Friend Sub New(doc As Document)
      Document = doc
    End Sub

    Public ReadOnly Property Document As Document
  End Class

  Public Class DocumentCollection
    Private ReadOnly pDocuments As New List(Of Document)
    Private pActive As Document

    Public Event DocumentBecameCurrent As EventHandler(Of DocumentCollectionEventArgs)
    Public Event DocumentToBeDestroyed As EventHandler(Of DocumentCollectionEventArgs)

    Public ReadOnly Property Count As Integer
      Get
        Return pDocuments.Count
      End Get
    End Property

    Public Property MdiActiveDocument As Document
      Get
        Return pActive
      End Get
      Set(value As Document)
        If value IsNot pActive Then
          pActive = value
          If value IsNot Nothing Then RaiseEvent DocumentBecameCurrent(Me, New DocumentCollectionEventArgs(value))
        End If
      End Set
    End Property

    ''' <summary>A new document with an empty drawing; it becomes the current one.</summary>
    Public Function Add(name As String) As Document
      Dim doc As New Document(name)
      pDocuments.Add(doc)
      MdiActiveDocument = doc
      Return doc
    End Function

    Friend Sub Close(doc As Document)
      RaiseEvent DocumentToBeDestroyed(Me, New DocumentCollectionEventArgs(doc))
      pDocuments.Remove(doc)
      doc.pIsDisposed = True
      If pActive Is doc Then MdiActiveDocument = pDocuments.LastOrDefault()
    End Sub
  End Class

  Public Class Document
    Friend pIsDisposed As Boolean = False

    Friend Sub New(name As String)
      Me.Name = name
      Database = New Teigha.DatabaseServices.Database()
      Editor = New EditorInput.Editor(Me)
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Database As Teigha.DatabaseServices.Database
    Public ReadOnly Property Editor As EditorInput.Editor

    Public ReadOnly Property IsDisposed As Boolean
      Get
        Return pIsDisposed
      End Get
    End Property

    Public Event ImpliedSelectionChanged As EventHandler

    Friend Sub OnImpliedSelectionChanged()
      RaiseEvent ImpliedSelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The lock returned here blocks nothing, since its Dispose is empty; in the host, LockDocument
    ''' locks the document and disposing the DocumentLock unlocks it.
    ''' </summary>
    Public Function LockDocument() As DocumentLock
      Return New DocumentLock()
    End Function

    Public Sub CloseAndDiscard()
      Application.DocumentManager.Close(Me)
    End Sub
  End Class

  Public Class DocumentLock
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
  End Class
End Namespace
