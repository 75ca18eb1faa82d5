Imports Bricscad.ApplicationServices
Imports Bricscad.Windows

Public Class PaletteTests
  Inherits Session

  Private Shared Sub Load()
    ' Calls the load command's method directly, as the host would when the command is run.
    ObjectPropertiesLoad.ObjectPropertiesCommands.ObjectPropertiesLoad()
  End Sub

  <Fact>
  Public Sub LoadShowsThePanelWithTheTypesAndTheDrawingsDataAndRestoresTheDockSide()
    DrawPipe("1", "Steel")
    DrawLine()
    DrawPipe("2", "Copper")
    ' The stored side maps 0 to None, 1 to Left and 2 to Right, as the later assertions show. Here
    ' 2 restores Right.
    TORTERIO.My.MySettings.Default.PaletteDocSide = 2

    Load()

    Assert.True(Palette.Visible)
    Assert.Equal(DockSides.Right, Palette.Dock)
    ' The combo items are DictionaryEntry pairs: the module's display name as key and its
    ' OPModuleItem as value.
    Assert.Contains("Pipes", Panel.COMB_OPtype.Items.Cast(Of DictionaryEntry)().Select(Function(e) CStr(e.Key)))
    ' Columns follow the property order of PipeProperties. Remark, though in the Internal
    ' category, gets a column too.
    Assert.Equal({"Nr", "Material", "Diameter", "Remark"}, Panel.DGV_SelectedObjects.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name).Take(4))
    ' The plain line between the two pipes has no data and gets no row.
    Assert.Equal({"1", "2"}, GridRows.Select(Function(r) CStr(r.Cells("Nr").Value)))
  End Sub

  <Fact>
  Public Sub DockingIsRememberedButNotWhileTheStoredSideIsRestored()
    TORTERIO.My.MySettings.Default.PaletteDocSide = 1
    Load()
    Assert.Equal(DockSides.Left, Palette.Dock)
    Assert.Equal(1, TORTERIO.My.MySettings.Default.PaletteDocSide)

    Palette.Dock = DockSides.Right
    ' Reload rereads the stored settings, so the assertion checks what the docking change saved,
    ' not just the value held in memory.
    TORTERIO.My.MySettings.Default.Reload()
    Assert.Equal(2, TORTERIO.My.MySettings.Default.PaletteDocSide)
    Palette.Dock = DockSides.None
    TORTERIO.My.MySettings.Default.Reload()
    Assert.Equal(0, TORTERIO.My.MySettings.Default.PaletteDocSide)
  End Sub

  <Fact>
  Public Sub UnloadSavesReleasesThePaletteAndASelectionChangeAfterwardsDoesNothing()
    Dim ID As ObjectId = DrawPipe("1", "Steel")
    Open()
    Dim OpenPalette As PaletteSet = Palette
    ' Changed just before unload; finding it after Reload shows that unload saved the settings.
    TORTERIO.My.MySettings.Default.TORTERIOAcadAppsPath = "saved by unload"

    ObjectPropertiesLoad.ObjectPropertiesCommands.ObjectPropertiesUnLoad()

    Assert.True(OpenPalette.IsDisposed)
    TORTERIO.My.MySettings.Default.Reload()
    Assert.Equal("saved by unload", TORTERIO.My.MySettings.Default.TORTERIOAcadAppsPath)
    ' This selection change happens while the plug-in is unloaded; after reloading, the output
    ' must not report an uninitialised user interface.
    Doc.Editor.SetImpliedSelection({ID})

    Load()
    Assert.DoesNotContain("UserInterface not initialized", Output.ToString())
    Assert.True(Palette.Visible)
    Assert.Single(GridRows)
    ' Clearing and selecting again gives the reloaded panel a fresh selection change to react to.
    Doc.Editor.SetImpliedSelection({})
    Doc.Editor.SetImpliedSelection({ID})
    Assert.Equal("1", CStr(CType(Panel.PG_OPitem.SelectedObject, Object).Nr))
  End Sub

  <Fact>
  Public Sub QuittingTheHostUnloadsThePlugIn()
    Load()
    Dim OpenPalette As PaletteSet = Palette
    ' Quitting the host ends the plug-in, which disposes its palette.
    Application.Quit()
    Assert.True(OpenPalette.IsDisposed)
  End Sub

  <Fact>
  Public Sub ThePanelFollowsTheCurrentDrawingAndIsEmptiedWhenItsDrawingCloses()
    DrawPipe("1", "Steel")
    Open()
    Assert.Same(Doc, Panel.AcadDoc)
    Assert.Single(GridRows)

    Dim Second As Document = Application.DocumentManager.Add("Drawing2.dwg")
    ' Adding a drawing makes it current, and the panel switches to it with an empty grid.
    Assert.Same(Second, Panel.AcadDoc)
    Assert.Empty(GridRows)

    Application.DocumentManager.MdiActiveDocument = Doc
    ' Switching back alone is not asserted to refill the grid; the refresh brings the pipe row
    ' back.
    Click(Panel.CMDPIC_RefreshGridView)
    Assert.Single(GridRows)
    Doc.CloseAndDiscard()
    ' Closing the panel's drawing empties both the grid and the property grid.
    Assert.Empty(GridRows)
    Assert.Null(Panel.PG_OPitem.SelectedObject)
  End Sub

  <Fact>
  Public Sub ChoosingATypePutsItsFunctionsOnTheButtonsItsLabelSettingsAndItsObjectsInTheGrid()
    InstallValves()
    DrawPipe("1", "Steel")
    Load()
    Dim Valves As Integer = Panel.COMB_OPtype.Items.Cast(Of DictionaryEntry)().ToList().FindIndex(Function(e) CStr(e.Key) = "Valves")
    ' The module object is reached through the combo entry's value and given a label layer before
    ' it is chosen.
    CType(CType(Panel.COMB_OPtype.Items(Valves), DictionaryEntry).Value, OPModules.OPModuleItem).OPModule_LabelBlockLayer = "VALVE_LABELS"

    Panel.COMB_OPtype.SelectedIndex = Valves

    ' The valve module fills the buttons up to UserDef12. A thirteenth function has no button and
    ' only gives a message.
    Assert.Equal("Function 12", Panel.TT_Main.GetToolTip(Panel.CMDPIC_UserDef12))
    Assert.True(Panel.CMDPIC_UserDef12.Enabled)
    Assert.NotNull(Panel.CMDPIC_UserDef12.Image)
    Assert.Contains("Control not found for UserDefFunction: 'CMDPIC_UserDef13'", Output.ToString())
    Assert.Equal("VALVE_LABELS", Panel.TXT_OPLabelLayerName.Text)
    Assert.Empty(GridRows)

    ' Switching back to the pipe module clears every button beyond its single function: no tag, no
    ' image, disabled and no tooltip.
    Panel.COMB_OPtype.SelectedIndex = 0
    Assert.IsType(Of OPModules.OPFlexModuleItem)(Panel.CMDPIC_UserDef01.Tag)
    Assert.Null(Panel.CMDPIC_UserDef02.Tag)
    Assert.Null(Panel.CMDPIC_UserDef02.Image)
    Assert.False(Panel.CMDPIC_UserDef02.Enabled)
    Assert.Equal("", Panel.TT_Main.GetToolTip(Panel.CMDPIC_UserDef02))
    Assert.Single(GridRows)
  End Sub

  <Fact>
  Public Sub RefreshShowsDataChangedOutsideThePanel()
    DrawPipe("1", "Steel")
    Load()
    DrawPipe("2", "Steel")
    ' Drawing a pipe after load does not update the grid by itself; only a refresh shows it.
    Assert.Single(GridRows)
    Click(Panel.CMDPIC_RefreshGridView)
    Assert.Equal(2, GridRows.Count)
  End Sub

  <Fact>
  Public Sub TheTableWindowOpensWithItsImages()
    Using Table As New F_OPTable()
      Table.Show()
      ' The table window's buttons load their 24 by 24 images when it is shown.
      Assert.Equal(New Drawing.Size(24, 24), Table.CMDPIC_ZoomToObject.Image.Size)
      Assert.NotNull(Table.CMDPIC_SelectOPALL.Image)
      Assert.True(Table.DGV_SelectedObjects.Visible)
    End Using
  End Sub

  <Fact>
  Public Sub ASecondModuleLoadAddsNoDuplicate()
    ' A further Initialize must not register the pipe module a second time.
    Assert.True(OPModules.Initialize(TORTERIOTools.TORTERIOMessaging.MsgTypes.All))
    Dim Combo As New ComboBox()
    OPModules.fillComboBox(Combo)
    Assert.Single(Combo.Items.Cast(Of DictionaryEntry)().Where(Function(e) CStr(e.Key) = "Pipes"))
  End Sub

  <Fact>
  Public Sub AnObjectWithDataOfAnOtherStructureIsLeftOutOfTheGridAndSelected()
    DrawPipe("1", "Steel")
    Dim Old As ObjectId = DrawLine()
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      ' The line gets data under the module's application name but in a layout the module does not
      ' write: only a name string and a value string.
      AcTrans.GetObject(Old, Teigha.DatabaseServices.OpenMode.ForWrite).XData = New ResultBuffer(New TypedValue(1001, ModuleItem().OPModule_EEDAppName), New TypedValue(1000, "Nr"), New TypedValue(1000, "7"))
      AcTrans.Commit()
    End Using

    Open()

    Assert.Equal({"1"}, GridRows.Select(Function(r) CStr(r.Cells("Nr").Value)))
    ' The object with faulty data is left out of the grid and selected in the drawing instead, and
    ' the output counts it among the structure errors.
    Assert.Equal({Old}, Doc.Editor.SelectImplied().Value.GetObjectIds())
    Assert.Contains("1 have structure errors", Output.ToString())
  End Sub
End Class
