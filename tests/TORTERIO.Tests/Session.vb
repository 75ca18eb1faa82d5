Imports System.IO
Imports System.Reflection
Imports Bricscad.ApplicationServices
Imports Teigha.Geometry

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
    OPModules.OPTypeLastSelectedIndex = 0
    CType(GetType(OPModules).GetField("pModules", Flags).GetValue(Nothing), IList).Clear()
    OPModules.Initialize(TORTERIOTools.TORTERIOMessaging.MsgTypes.All)
  End Sub

  ''' <summary>Unloads the plug-in; its shared state returns to that of a new session.</summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    ObjectPropertiesLoad.ObjectPropertiesCommands.ObjectPropertiesUnLoad()
    GetType(ObjectPropertiesLoad).GetField("isRegistered", Flags).SetValue(Nothing, True)
    Console.SetIn(New StringReader(""))
    Console.SetOut(pConsoleOut)
  End Sub

  ''' <summary>What Initialize does behind the licence check: the panel, the document handlers, then the Load command.</summary>
  Protected Shared Sub Open()
    TORTERIOAcadConn.TORTERIOAcConn.AcConnect()
    ObjectPropertiesLoad.ObjectPropertiesInitialize.InitializeValues_UserInterface()
    ObjectPropertiesLoad.ObjectPropertiesInitialize.InitializeValues_createDocColl_Eventhandlers()
    ObjectPropertiesLoad.ObjectPropertiesCommands.ObjectPropertiesLoad()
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

  Protected Shared Function ModuleItem(Optional DisplayName As String = "Pipes") As OPModules.OPModuleItem
    Dim Combo As New ComboBox()
    OPModules.fillComboBox(Combo)
    Return Combo.Items.Cast(Of DictionaryEntry)().Where(Function(e) CStr(e.Key) = DisplayName).Select(Function(e) CType(e.Value, OPModules.OPModuleItem)).First()
  End Function

  ''' <summary>Installs the second module type too, found in the tests' own folder.</summary>
  Protected Shared Sub InstallValves()
    TORTERIO.My.MySettings.Default.TORTERIOAcadAppsPath = AppDomain.CurrentDomain.BaseDirectory
    OPModules.Initialize(TORTERIOTools.TORTERIOMessaging.MsgTypes.Message)
  End Sub

  ''' <summary>A block definition holding an attribute definition for each tag, at (0, i).</summary>
  Protected Function DefineBlock(Name As String, ParamArray Tags As String()) As ObjectId
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      Dim Block As New BlockTableRecord With {.Name = Name}
      Dim ID As ObjectId = CType(AcTrans.GetObject(Doc.Database.BlockTableId, Teigha.DatabaseServices.OpenMode.ForWrite), BlockTable).Add(Block)
      For i As Integer = 0 To Tags.Length - 1
        Block.AppendEntity(New AttributeDefinition(New Point3d(0, i, 0), "?", Tags(i), Tags(i), ObjectId.Null))
      Next
      AcTrans.Commit()
      Return ID
    End Using
  End Function

  Protected Function AddLayer(Name As String) As LayerTableRecord
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      Dim Layer As New LayerTableRecord With {.Name = Name}
      CType(AcTrans.GetObject(Doc.Database.LayerTableId, Teigha.DatabaseServices.OpenMode.ForWrite), LayerTable).Add(Layer)
      AcTrans.Commit()
      Return Layer
    End Using
  End Function

  Protected Function DrawLine(Optional Layer As String = "0", Optional X As Double = 0.0) As ObjectId
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      Dim AcLine As New Line(New Point3d(X, 0, 0), New Point3d(X + 10, 5, 0)) With {.Layer = Layer}
      Dim ID As ObjectId = CType(AcTrans.GetObject(Doc.Database.CurrentSpaceId, Teigha.DatabaseServices.OpenMode.ForWrite), BlockTableRecord).AppendEntity(AcLine)
      AcTrans.Commit()
      Return ID
    End Using
  End Function

  ''' <summary>A line carrying a pipe dataset of the module stand-in.</summary>
  Protected Function DrawPipe(Nr As String, Material As String, Optional Diameter As Double = 100.0, Optional X As Double = 0.0) As ObjectId
    Dim ID As ObjectId = DrawLine("0", X)
    Dim Pipe As Object = ModuleItem().getNewInstance()
    Pipe.Nr = Nr
    Pipe.Material = Material
    Pipe.Diameter = Diameter
    SaveData(Pipe, ID)
    Return ID
  End Function

  Protected Sub SaveData(Data As ObjectPropertiesBase, ID As ObjectId)
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      Assert.True(Data.saveDataToObjectNew(Doc, AcTrans, ID))
      AcTrans.Commit()
    End Using
  End Sub

  Protected Shared Function PipeOf(ID As ObjectId, Optional DisplayName As String = "Pipes") As Object
    Using AcTrans As Transaction = ID.Database.TransactionManager.StartTransaction()
      Return ObjectPropertiesBase.getDataFromObject(ID, AcTrans, ModuleItem(DisplayName))
    End Using
  End Function

  ''' <summary>A value typed into the property grid: the grid sets it on every shown dataset and reports the change.</summary>
  Protected Sub EditInPropertyGrid(Label As String, Value As Object)
    Dim Root As GridItem = Panel.PG_OPitem.SelectedGridItem
    While Root.Parent IsNot Nothing
      Root = Root.Parent
    End While
    Dim Item As GridItem = Root.GridItems.Cast(Of GridItem)().SelectMany(Function(c) c.GridItems.Cast(Of GridItem)()).First(Function(i) i.Label = Label)
    Assert.True(CBool(Item.GetType().GetMethod("SetValue").Invoke(Item, {Value, Nothing})))
  End Sub

  Protected Shared Sub Click(Ctrl As Control)
    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctrl, {EventArgs.Empty})
  End Sub

  ''' <summary>The user's answers to the next prompts, one line each.</summary>
  Protected Shared Sub Answer(ParamArray Lines As String())
    Console.SetIn(New StringReader(String.Join(vbLf, Lines) & vbLf))
  End Sub

  Protected Shared Function Handle(ID As ObjectId) As String
    Return Hex(ID.Handle.Value)
  End Function

  Protected ReadOnly Property GridRows As List(Of DataGridViewRow)
    Get
      Return Panel.DGV_SelectedObjects.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).ToList()
    End Get
  End Property
End Class
