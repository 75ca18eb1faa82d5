' Loads and unloads a dockable object-properties palette inside the CAD host and keeps it tied to
' the active drawing. The host calls Initialize once at load time. Initialize checks the license,
' connects to the host, builds the palette and its user control, hooks document events and then
' runs the load command. The load command shows the palette and restores the saved dock side.
' StateChanged writes the dock side back to settings. myFinalize, reached from Terminate,
' BeginQuit or the unload command, tears everything down so that a later load command can rebuild
' it from scratch.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Runtime
Imports Bricscad.Windows
Imports Teigha.Runtime


Public Class ObjectPropertiesLoad
  Const pAutoLoad As Boolean = True

  ''' <summary>
  ''' Starts True so the first Initialize runs the license check. Initialize only re-checks while it
  ''' is True, so once it is set False it stays False, and the load command then only reports the
  ''' registration error.
  ''' </summary>
  Private Shared isRegistered As Boolean = True

#Region "Public Property"

  ''' <summary>
  ''' Objectproperties UserInterface initialisiert
  ''' </summary>
  Friend Shared isInitializedUC As Boolean = False
#End Region


#Region "UserInterface"
  Private Shared pObjectPropertiesMainUI As UC_ObjectProperties = Nothing

  ''' <summary>
  ''' Because the field is shared and declared WithEvents, the Handles clause below attaches
  ''' StateChanged to whatever palette is assigned here. Setting the field to Nothing in myFinalize
  ''' detaches it.
  ''' </summary>
  Private Shared WithEvents pObjectPropertiesPaletteSet As PaletteSet = Nothing
#End Region ' UserInterface

  ''' <summary>
  ''' Stores the dock side as 0 for floating, 1 for left and 2 for right, the same codes the load
  ''' command reads back. Settings are saved only when the value actually changes.
  ''' </summary>
  Private Shared Sub savePaletteDockState()
    If isInitializedUC Then

      If pObjectPropertiesPaletteSet.Dock = DockSides.None Then
        ' Dialog in floating bzw. dockable state
        If My.Settings.PaletteDocSide <> 0 Then
          My.Settings.PaletteDocSide = 0
          My.Settings.Save()
        End If
      Else
        ' A palette docked on the right reports its title bar on the left, and the reverse. For
        ' example, docking right stores 2, and the next load sets DockSides.Right.
        Select Case pObjectPropertiesPaletteSet.TitleBarLocation
          Case PaletteSetTitleBarLocation.Left
            ' Docked Right (Left side of Titlebar)
            If My.Settings.PaletteDocSide <> 2 Then
              My.Settings.PaletteDocSide = 2
              My.Settings.Save()
            End If
          Case PaletteSetTitleBarLocation.Right
            ' Docked Left (Right side of Titlebar)
            If My.Settings.PaletteDocSide <> 1 Then
              My.Settings.PaletteDocSide = 1
              My.Settings.Save()
            End If
        End Select
      End If
    End If
  End Sub ' savePaletteDockState

  Private Shared Sub pObjectPropertiesPaletteSet_StateChanged(ByVal sender As Object, ByVal e As PaletteSetStateEventArgs) _
  Handles pObjectPropertiesPaletteSet.StateChanged
    savePaletteDockState()
  End Sub

#Region "Initialization - Finalization"
  ''' <summary>
  ''' Receives the host's load and unload calls for the extension and owns the document-collection
  ''' handlers.
  ''' </summary>
  Public Class ObjectPropertiesInitialize
    Implements Teigha.Runtime.IExtensionApplication


    ''' <summary>
    ''' Ensures the module-loading error message is added at most once, however often module loading
    ''' is attempted.
    ''' </summary>
    Private Shared pInitializeValuesTried As Boolean = False

#Region "Collections - Events"
    Private Shared pDocCollObj As DocumentCollection = Nothing

#End Region

#Region "Initialize/Terminate - Finalize"

    Public Sub Initialize() Implements Teigha.Runtime.IExtensionApplication.Initialize
      Dim msgID As Long
      ' Remembers the last message ID as a marker, so each later MessagesErrOccured(msgID) check
      ' sees only messages added during this initialization.
      msgID = TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)
      Dim BINameActual As New System.IO.FileInfo(Reflection.Assembly.GetExecutingAssembly().Location)

      ' The registration check receives the major version and the assembly file's write date in
      ' yyyyMMdd form. Because of the guard, it is skipped once registration has failed.
      If isRegistered Then isRegistered = RegUpdate.Registration.Registration.TORTERIO_isregistered("TORTERIO_ObjectProperties",
                                                                                               "5800",
                                                                                               My.Application.Info.Version.Major.ToString(),
                                                                                               BINameActual.LastWriteTime.ToString("yyyyMMdd"),
                                                                                               False, False, "", False)

      If isRegistered Then
        If TORTERIOAcadConn.TORTERIOAcConn.AcConnect() Then
          ' AcConnection hergestellt
          Dim CurAssPath As String
          Dim parentPath As String
          Dim parentPath2 As String
          Dim parentPath3 As String
          ' Walks three directory levels up from the assembly. For example, C:\A\B\C\D\x.dll gives
          ' C:\A\B\C\D, then C:\A\B\C, then C:\A\B, and C:\A\B\ is stored with a trailing
          ' backslash.
          CurAssPath = System.Reflection.Assembly.GetExecutingAssembly().Location
          parentPath = Microsoft.VisualBasic.Left(CurAssPath, CurAssPath.LastIndexOf("\"))
          parentPath2 = Microsoft.VisualBasic.Left(parentPath, parentPath.LastIndexOf("\"))
          parentPath3 = Microsoft.VisualBasic.Left(parentPath2, parentPath2.LastIndexOf("\"))
          My.Settings.TORTERIOAcadAppsPath = parentPath3 & "\" ' hier steht "...\ProgramData\Autodesk\ApplicationPlugins\"
          If Not TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(msgID) Then TORTERIOAcadConn.TORTERIOAcConn.AcSendMessage("Loading TORTERIO_ObjectProperties-Modules:", True, False, True)

          ' The order matters. The user interface must exist before the document handlers, because
          ' that step writes AcadDoc on the control. The load command then finds the palette
          ' already built and only activates it. Each step is skipped once an error has been
          ' recorded.
          If Not TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(msgID) Then InitializeValues_getAssembliesInstalled()
          If Not TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(msgID) Then InitializeValues_UserInterface()
          If Not TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(msgID) Then InitializeValues_createDocColl_Eventhandlers()

          If Not TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(msgID) Then ObjectPropertiesCommands.ObjectPropertiesLoad()
        Else
          ' FEHLER
          TORTERIOTools.TORTERIOMessaging.MessageAdd("Could not initialize TORTERIO_ObjectProperties",
                                                    "TORTERIO.ObjectPropertiesLoad.ObjectPropertiesInitialize.Initialize",
                                                   Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If
      Else
        TORTERIOTools.TORTERIOMessaging.MessageAdd("Error activating the license for TORTERIO_ObjectProperties." &
                                         ControlChars.NewLine &
                                         "Please contact Northwind Engineering (hotline@northwind.example)",
                                        "License verification TORTERIO_ObjectProperties",
                                        Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        ObjectPropertiesLoad.isRegistered = False
      End If
      If TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(msgID) Then
        TORTERIOTools.TORTERIOMessaging.MessagesShow(msgID, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, Nothing, False, False)
      End If

      ' Without a license, any partial setup is released and an exception is thrown, so the host
      ' sees the load as failed.
      If Not isRegistered Then
        myFinalize()
        Throw New Exception("Error during activation of module TORTERIO_ObjectProperties")
      End If
    End Sub

    Public Sub Terminate() Implements Teigha.Runtime.IExtensionApplication.Terminate
      myFinalize()
    End Sub ' Terminate

    ''' <summary>
    ''' Initialize ignores the result. The value returned comes from a second OPModules.Initialize
    ''' call with the Err type subtracted from the message mask.
    ''' </summary>
    Private Shared Function InitializeValues_getAssembliesInstalled() As Boolean
      Dim retVal As Boolean = False
      If Not pInitializeValuesTried AndAlso Not OPModules.Initialize(TORTERIOTools.TORTERIOMessaging.MsgTypes.All) Then
        pInitializeValuesTried = True
        TORTERIOTools.TORTERIOMessaging.MessageAdd("Error loading VelvoNia-Modules, no valid modules found or loadable.",
                                                  "TORTERIO.ObjectPropertiesLoad.ObjectPropertiesInitialize.InitializeValues_getAssembliesInstalled",
                                                 Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
      End If
      Return OPModules.Initialize(TORTERIOTools.TORTERIOMessaging.MsgTypes.All - TORTERIOTools.TORTERIOMessaging.MsgTypes.Err)
    End Function
#End Region

#Region "Finalization"

    ''' <summary>
    ''' Creates the control and the palette only when their fields are Nothing, so repeated calls
    ''' reuse what exists. msgPOS records the step reached: 1 before the control is created, 2
    ''' before the palette. The outer catch reports that number.
    ''' </summary>
    Friend Shared Sub InitializeValues_UserInterface()
      Dim msgID As Long
      Dim msgPOS As Integer
      msgID = TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)
      msgPOS = 0

      Try
        msgPOS += 1

        If pObjectPropertiesMainUI Is Nothing Then
          pObjectPropertiesMainUI = New UC_ObjectProperties()
        End If
        msgPOS += 1

        If pObjectPropertiesPaletteSet Is Nothing Then

          ' Palette construction errors are caught here separately, so they are recorded without
          ' jumping to the outer handler.
          Try

            ' A fixed GUID gives the palette set a stable identity in the host across sessions.
            pObjectPropertiesPaletteSet = New PaletteSet("TORTERIO_ObjectProperties", New Guid("31702185-D82A-4A4F-A529-63AD8C9125AA"))
            pObjectPropertiesPaletteSet.MinimumSize = New Size(200, 500)
            If TORTERIOAcadConn.TORTERIOAcConn.AcadApp_VersionMain < "18" Then
              pObjectPropertiesPaletteSet.DockEnabled = DockSides.None
            Else
              ' DockSides values are flags, so adding Left and Right gives a mask allowing docking
              ' on either side. Host versions below "18" get no docking at all.
              pObjectPropertiesPaletteSet.DockEnabled = CType((DockSides.Left + DockSides.Right), DockSides)
            End If
            pObjectPropertiesPaletteSet.Add("TORTERIO_ObjectProperties_Main", pObjectPropertiesMainUI)
            ' The control is initialized only after it has been added to the palette.
            pObjectPropertiesMainUI.myInitialize()
          Catch ex As System.Exception
            TORTERIOTools.TORTERIOMessaging.MessageAdd("TORTERIO_ObjectProperties loading - Error", "TORTERIO.ObjectPropertiesLoad.ObjectPropertiesInitialize.InitializeValues_UserInterface", ex, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
          End Try

          TORTERIOAcadConn.TORTERIOAcConn.AcSendMessage("TORTERIO_ObjectProperties loaded", True, False, True)
        End If
      Catch ex As System.Exception
        TORTERIOTools.TORTERIOMessaging.MessageAdd("TORTERIO_ObjectProperties loading - Error (Pos:" & msgPOS.ToString() & ")", "TORTERIO.ObjectPropertiesLoad.ObjectPropertiesInitialize.InitializeValues_UserInterface (1)", ex, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
      End Try

    End Sub ' InitializeValues_UserInterface

    ''' <summary>
    ''' Returns True when the handlers are registered, whether just now or already. It registers
    ''' them only while pDocCollObj is Nothing, which prevents duplicate subscriptions.
    ''' </summary>
    Friend Shared Function InitializeValues_createDocColl_Eventhandlers() As Boolean
      Dim waseingetragen As Boolean = (pDocCollObj IsNot Nothing)
      If pDocCollObj Is Nothing Then
        pDocCollObj = TORTERIOAcadConn.TORTERIOAcConn.AcadDocCOLL
        ' Eintragen, nur wenn unbedingt notwendig (bei Übernahme des documentcollection mit InitializeValues_getAcadDocument vorhanden)
        AddHandler pDocCollObj.DocumentToBeDestroyed, AddressOf AcadDocDestroyed
        AddHandler pDocCollObj.DocumentBecameCurrent, AddressOf AcadDocBecameCurrent
        ' Seeds the control with the currently active drawing, because DocumentBecameCurrent fires
        ' only on later switches. The control must already exist at this point.
        pObjectPropertiesMainUI.AcadDoc = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        waseingetragen = True
      Else
      End If

      Return waseingetragen
    End Function ' InitializeValues_createDocColl_Eventhandlers

    ''' <summary>
    ''' A failure while removing handlers is swallowed. The Finally block still clears pDocCollObj
    ''' so the next registration starts fresh. The control's drawing is cleared as well.
    ''' </summary>
    Private Shared Sub removeDocColl_Eventhandlers()
      If pDocCollObj IsNot Nothing Then
        Try
          Try
            RemoveHandler pDocCollObj.DocumentToBeDestroyed, AddressOf AcadDocDestroyed
            RemoveHandler pDocCollObj.DocumentBecameCurrent, AddressOf AcadDocBecameCurrent
          Catch ex As System.Exception
          End Try
        Finally
          pDocCollObj = Nothing
        End Try
      End If
      If pObjectPropertiesMainUI IsNot Nothing Then pObjectPropertiesMainUI.AcadDoc = Nothing
    End Sub

    ''' <summary>
    ''' Clears the control only when the drawing being closed is the one it shows, so closing a
    ''' background drawing leaves the display alone.
    ''' </summary>
    Private Shared Sub AcadDocDestroyed(ByVal sender As Object, ByVal e As DocumentCollectionEventArgs)
      If pObjectPropertiesMainUI.AcadDoc IsNot Nothing AndAlso pObjectPropertiesMainUI.AcadDoc Is e.Document Then
        pObjectPropertiesMainUI.AcadDoc = Nothing
      End If
    End Sub

    Private Shared Sub AcadDocBecameCurrent(ByVal sender As Object, ByVal e As DocumentCollectionEventArgs)
      ' Assigns only when the new current drawing differs from the one already shown.
      If pObjectPropertiesMainUI.AcadDoc Is Nothing OrElse Not (pObjectPropertiesMainUI.AcadDoc Is e.Document) Then
        pObjectPropertiesMainUI.AcadDoc = e.Document
      End If
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets every cleanup step run even if an earlier one fails, which also
    ''' makes repeated calls harmless. Event handlers are removed before the palette is disposed.
    ''' Clearing isInitializedUC stops further dock-state saving, and the host connection is dropped
    ''' last.
    ''' </summary>
    Public Shared Sub myFinalize()
      On Error Resume Next

      My.Settings.Save()


      ' Reg-Events entfernen
      ' Hier schon die Events entfernen die Nachrichten senden
      removeDocColl_Eventhandlers()

      ' The quit handler goes with the palette; the next load command adds it again.
      RemoveHandler Bricscad.ApplicationServices.Application.BeginQuit, AddressOf ObjectPropertiesInitialize.BeginQuit
      ' Skipped when the palette was already disposed by an earlier finalize. Both references are
      ' cleared, so the next load command builds a new palette and control.
      If pObjectPropertiesPaletteSet IsNot Nothing AndAlso Not pObjectPropertiesPaletteSet.IsDisposed Then
        pObjectPropertiesPaletteSet.Close()
        pObjectPropertiesPaletteSet.Dispose()
      End If
      pObjectPropertiesPaletteSet = Nothing
      If pObjectPropertiesMainUI IsNot Nothing AndAlso Not pObjectPropertiesMainUI.IsDisposed Then
        pObjectPropertiesMainUI.myFinalize()
      End If
      pObjectPropertiesMainUI = Nothing
      isInitializedUC = False
      TORTERIOAcadConn.TORTERIOAcConn.AcDisConnect()
      On Error GoTo 0
    End Sub

    ''' <summary>
    ''' ObjectPropertiesDeactivieren und Save durchführen
    ''' </summary>
    Public Shared Sub BeginQuit(ByVal sender As Object, ByVal e As EventArgs)
      ' Quitting the host runs the unload command, which finalizes and saves settings.
      ObjectPropertiesCommands.ObjectPropertiesUnLoad()
    End Sub

#End Region
  End Class
#End Region

  ''' <summary>
  ''' Host commands that show or tear down the palette.
  ''' </summary>
  Public Class ObjectPropertiesCommands
#Region "Initialization - Finalization"

    <Teigha.Runtime.CommandMethod("TORTERIO_ObjectPropertiesLoad")> _
    Public Shared Sub ObjectPropertiesLoad()
      Dim msgID As Long
      msgID = TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)

      If isRegistered Then
        If pObjectPropertiesPaletteSet Is Nothing Then
          ' After an unload, the connection, the palette and its document handlers are built again.
          TORTERIOAcadConn.TORTERIOAcConn.AcConnect()
          ObjectPropertiesInitialize.InitializeValues_UserInterface()
          ObjectPropertiesInitialize.InitializeValues_createDocColl_Eventhandlers()
        End If
        If Not pObjectPropertiesPaletteSet Is Nothing AndAlso Not pObjectPropertiesPaletteSet.IsDisposed Then
          Try
            pObjectPropertiesPaletteSet.Activate(0)
            pObjectPropertiesPaletteSet.Visible = True

            If pObjectPropertiesPaletteSet.Dock = DockSides.Top Then Debug.Print("")
            ' On hosts below version "18", a palette found docked is forced floating at screen
            ' point 100,100.
            If Not pObjectPropertiesPaletteSet.Dock = DockSides.None Then
              If TORTERIOAcadConn.TORTERIOAcConn.AcadApp_VersionMain < "18" Then
                pObjectPropertiesPaletteSet.DockEnabled = DockSides.None
                pObjectPropertiesPaletteSet.Dock = DockSides.None
                pObjectPropertiesPaletteSet.Location = New System.Drawing.Point(100, 100)
              Else
                pObjectPropertiesPaletteSet.DockEnabled = CType((DockSides.Left + DockSides.Right), DockSides)
              End If
            End If
            ' Values other than 0, 1 or 2 leave the current dock unchanged.
            Select Case My.Settings.PaletteDocSide
              Case 0
                pObjectPropertiesPaletteSet.Dock = DockSides.None
              Case 1
                pObjectPropertiesPaletteSet.Dock = DockSides.Left
              Case 2
                pObjectPropertiesPaletteSet.Dock = DockSides.Right
            End Select
            isInitializedUC = True
            ' Removing before adding keeps exactly one BeginQuit subscription, however often the
            ' command runs.
            RemoveHandler Bricscad.ApplicationServices.Application.BeginQuit, AddressOf ObjectPropertiesInitialize.BeginQuit
            AddHandler Bricscad.ApplicationServices.Application.BeginQuit, AddressOf ObjectPropertiesInitialize.BeginQuit
          Catch ex As System.Exception
            TORTERIOTools.TORTERIOMessaging.MessageAdd("UserInterface could not be activated", "TORTERIO.Hmap.HMapLoad.HMapCommands.HMapLoad", ex, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
          End Try

        Else
          TORTERIOTools.TORTERIOMessaging.MessageAdd("UserInterface not initialized", "TORTERIO.HMap.HMapLoad.HMapLoad", Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
        End If

        If Not (pObjectPropertiesPaletteSet Is Nothing) AndAlso Not pObjectPropertiesPaletteSet.IsDisposed Then
          ' Refills the control's grid whenever a usable palette exists, even if activation above
          ' failed.
          pObjectPropertiesMainUI.DGVFill(False)
        End If
      Else
        TORTERIOTools.TORTERIOMessaging.MessageAdd("Fehler bei Registrierung der TORTERIO_ObjectProperties-Lizenz" & _
                                         ControlChars.NewLine &
                                         "Bitte kontaktieren Sie Northwind Engineering (hotline@northwind.example)", _
                                         "Lizenzprüfung TORTERIO_ObjectProperties", _
                                         Nothing, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, False, Nothing)
      End If


      If TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(msgID) Then
        TORTERIOTools.TORTERIOMessaging.MessagesShow(msgID, TORTERIOTools.TORTERIOMessaging.MsgTypes.All, Nothing, False, False)
      End If

    End Sub 'ObjectPropertiesLoad

    <Teigha.Runtime.CommandMethod("TORTERIO_ObjectPropertiesUnLoad")> _
    Public Shared Sub ObjectPropertiesUnLoad()
      ' Delegates to myFinalize. The palette and control are disposed and cleared, so the next
      ' load command rebuilds them.
      ObjectPropertiesInitialize.myFinalize()
    End Sub 'ObjectPropertiesUnLoad

#End Region ' Initialization - Finalization
  End Class
End Class
