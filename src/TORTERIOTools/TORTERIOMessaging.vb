Namespace TORTERIOTools
  ''' <summary>
  ''' The plug-in's message list. Every message gets a rising id, so a handler notes the last id
  ''' when it starts and shows what came after it on the host's command line.
  ''' </summary>
  Public Class TORTERIOMessaging
    <Flags>
    Public Enum MsgTypes
      Message = 1
      ErrorSimple = 2
      ''' <summary>A message whose type includes Err is an error (see MessagesErrOccured).</summary>
      Err = 4
      All = Message Or ErrorSimple Or Err
    End Enum

    Private Class MessageItem
      Public ID As Long
      Public Text As String
      Public Source As String
      Public Ex As Exception
      Public MsgType As MsgTypes
    End Class

    Private Shared ReadOnly pMessages As New List(Of MessageItem)

    ''' <summary>Appends a message; ShowNow puts it on the command line at once.</summary>
    Public Shared Sub MessageAdd(Text As String, Source As String, Ex As Exception,
                                 Optional MsgType As MsgTypes = MsgTypes.All,
                                 Optional ShowNow As Boolean = False, Optional Owner As IWin32Window = Nothing)
      Dim lastID As Long = If(pMessages.Count = 0, 0, pMessages(pMessages.Count - 1).ID)
      pMessages.Add(New MessageItem With {.ID = lastID + 1, .Text = Text, .Source = Source, .Ex = Ex, .MsgType = MsgType})
      If ShowNow Then MessagesShow(lastID, MsgType, Owner)
    End Sub

    ''' <summary>
    ''' A message of the given type without an exception. Generic, so that a literal Nothing in the
    ''' third place still means the exception of the form above.
    ''' </summary>
    Public Shared Sub MessageAdd(Of TMsgType As Structure)(Text As String, Source As String, MsgType As TMsgType)
      MessageAdd(Text, Source, Nothing, CType(CObj(MsgType), MsgTypes))
    End Sub

    ''' <summary>The id of the newest message of those types; 0 when there is none.</summary>
    Public Shared Function MessagesLastID(Optional MsgType As MsgTypes = MsgTypes.All) As Long
      Dim last As MessageItem = pMessages.LastOrDefault(Function(m) (m.MsgType And MsgType) <> 0)
      Return If(last Is Nothing, 0, last.ID)
    End Function

    Public Shared Function MessagesErrOccured(ID As Long) As Boolean
      Return pMessages.Any(Function(m) m.ID > ID AndAlso (m.MsgType And MsgTypes.Err) <> 0)
    End Function

    ''' <summary>
    ''' Writes every message after ID of those types to the command line: text, source and the
    ''' exception's message. The command line needs no owner window and never waits for the user,
    ''' so Owner, AsDialog and WaitForUser change nothing there.
    ''' </summary>
    Public Shared Sub MessagesShow(ID As Long, Optional MsgType As MsgTypes = MsgTypes.All,
                                   Optional Owner As IWin32Window = Nothing,
                                   Optional AsDialog As Boolean = False, Optional WaitForUser As Boolean = False)
      For Each msg As MessageItem In pMessages.Where(Function(m) m.ID > ID AndAlso (m.MsgType And MsgType) <> 0).ToList()
        Dim text As String = msg.Text & " (" & msg.Source & ")"
        If msg.Ex IsNot Nothing Then text = text & ControlChars.NewLine & "  " & msg.Ex.Message
        TORTERIOAcadConn.TORTERIOAcConn.AcSendMessage(text, True)
      Next
    End Sub
  End Class
End Namespace
