Imports System.IO
Imports System.Reflection
Imports Bricscad.ApplicationServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh host session for each test: one new drawing, the installed module stand-in loaded from
''' its own folder, the command line captured, and the plug-in as the host left it at start.
''' </summary>
Public MustInherit Class Session
  Implements IDisposable

  Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static
  Private Shared ReadOnly ModuleFolder As String = AppDomain.CurrentDomain.BaseDirectory.Replace("tests" & Path.DirectorySeparatorChar & "TORTERIO.Tests", "stubs" & Path.DirectorySeparatorChar & "SamplePipes")
  Private ReadOnly pConsoleOut As TextWriter = Console.Out
  Protected ReadOnly Output As New StringWriter()
  Protected ReadOnly Doc As Document

  Protected Sub New()
    Console.SetOut(Output)
    While Application.DocumentManager.MdiActiveDocument IsNot Nothing
      Application.DocumentManager.MdiActiveDocument.CloseAndDiscard()
    End While
    Doc = Application.DocumentManager.Add("Drawing1.dwg")
    TORTERIO.My.MySettings.Default.TORTERIOAcadAppsPath = ModuleFolder
    TORTERIO.My.MySettings.Default.PaletteDocSide = 0
    OPModules.QPTypeLastSelectedIndex = 0
    OPModules.Initialize(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)
  End Sub

  ''' <summary>Unloads the plug-in; its shared state returns to that of a new session.</summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    ObjectPropertiesLoad.ObjectPropertiesCommands.ObjectPropertiesUnLoad()
    GetType(ObjectPropertiesLoad).GetProperty("pObjectPropertiesPaletteSet", Flags).SetValue(Nothing, Nothing)
    GetType(ObjectPropertiesLoad).GetField("isRegistered", Flags).SetValue(Nothing, True)
    ObjectPropertiesLoad.isInitializedUC = False
    Console.SetIn(New StringReader(""))
    Console.SetOut(pConsoleOut)
  End Sub

  Protected ReadOnly Property Palette As Bricscad.Windows.PaletteSet
    Get
      Return CType(GetType(ObjectPropertiesLoad).GetProperty("pObjectPropertiesPaletteSet", Flags).GetValue(Nothing), Bricscad.Windows.PaletteSet)
    End Get
  End Property

  Protected ReadOnly Property Panel As UC_ObjectProperties
    Get
      Return CType(GetType(ObjectPropertiesLoad).GetField("pObjectPropertiesMainUI", Flags).GetValue(Nothing), UC_ObjectProperties)
    End Get
  End Property
End Class
