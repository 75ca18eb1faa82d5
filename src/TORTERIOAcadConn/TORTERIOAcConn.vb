Imports Bricscad.ApplicationServices

Namespace TORTERIOAcadConn
  ''' <summary>The link to the host: its documents, the active drawing and the command line.</summary>
  Public Class TORTERIOAcConn
    Private Shared pDocColl As DocumentCollection = Nothing

    ''' <summary>True when the host's document manager is there; AcadDocCOLL holds it from then on.</summary>
    Public Shared Function AcConnect() As Boolean
      pDocColl = Application.DocumentManager
      Return pDocColl IsNot Nothing
    End Function

    Public Shared Sub AcDisConnect()
      pDocColl = Nothing
    End Sub

    Public Shared ReadOnly Property AcadDocCOLL As DocumentCollection
      Get
        Return pDocColl
      End Get
    End Property

    Public Shared ReadOnly Property AcadApp_VersionMain As String
      Get
        Return Application.Version.Major.ToString()
      End Get
    End Property

    Public Shared ReadOnly Property AcadDocument_Current As Document
      Get
        Return Application.DocumentManager.MdiActiveDocument
      End Get
    End Property

    Public Shared ReadOnly Property AcadDocDatabase_Current As Teigha.DatabaseServices.Database
      Get
        Return If(AcadDocument_Current Is Nothing, Nothing, AcadDocument_Current.Database)
      End Get
    End Property

    Public Shared ReadOnly Property AcadDocEditor_Current As Bricscad.EditorInput.Editor
      Get
        Return If(AcadDocument_Current Is Nothing, Nothing, AcadDocument_Current.Editor)
      End Get
    End Property

    ''' <summary>Writes to the active document's command line; nothing when no drawing is open.</summary>
    Public Shared Sub AcSendMessage(Text As String, NewLineBefore As Boolean,
                                    Optional PostPrompt As Boolean = False, Optional NewLineAfter As Boolean = False)
      Dim editor As Bricscad.EditorInput.Editor = AcadDocEditor_Current
      If editor Is Nothing Then Exit Sub
      editor.WriteMessage(If(NewLineBefore, vbLf, "") & Text & If(NewLineAfter, vbLf, ""))
      If PostPrompt Then editor.PostCommandPrompt()
    End Sub

    Public Shared Sub AcSendCommandPrompt()
      If AcadDocEditor_Current IsNot Nothing Then AcadDocEditor_Current.PostCommandPrompt()
    End Sub

    ''' <summary>Hands the focus from the palette to the drawing window, so a pick can follow.</summary>
    Public Shared Sub AcSetFocus()
      Application.MainWindow.Focus()
    End Sub
  End Class
End Namespace
