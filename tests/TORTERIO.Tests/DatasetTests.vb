''' <summary>
''' Checks the dataset side of the object-properties panel end to end: creating a fresh dataset,
''' saving it to picked objects, refusing bad saves, editing through the property grid, mirroring
''' the drawing's selection in the grids, and removing data. Each test builds its drawing before
''' opening the panel. Where a command prompts for objects, the picks are queued as handles with
''' Answer before the Click that runs it. Results are read back from the drawing with PipeOf, from
''' the panel through GridRows and the property grid, and from the command messages in Output.
''' </summary>
Public Class DatasetTests
  Inherits Session

  <Fact>
  Public Sub NewPutsAFreshDatasetOfTheChosenTypeInThePropertyGrid()
    Open()
    Click(Panel.CMDPIC_NewObject)
    ' With no type chosen by hand, the panel starts on the pipe module, so New yields a
    ' PipeProperties instance.
    Assert.Equal("PipeProperties", Panel.PG_OPitem.SelectedObject.GetType().Name)
    ' A null ObjectID shows the new dataset is not yet bound to any drawing object.
    Assert.True(CType(Panel.PG_OPitem.SelectedObject, ObjectPropertiesBase).ObjectID.IsNull)
  End Sub

  <Fact>
  Public Sub SaveWritesTheDatasetToEachPickedObjectOnAVisibleUnlockedThawedLayer()
    ' Each of these layers blocks a write in its own way: locked, frozen or switched off.
    AddLayer("LOCKED").IsLocked = True
    AddLayer("FROZEN").IsFrozen = True
    AddLayer("OFF").IsOff = True
    Dim A As ObjectId = DrawLine(), B As ObjectId = DrawLine()
    Dim Refused As ObjectId() = {DrawLine("LOCKED"), DrawLine("FROZEN"), DrawLine("OFF")}
    Open()
    Click(Panel.CMDPIC_NewObject)
    EditInPropertyGrid("Nr", "7")
    EditInPropertyGrid("Diameter", 80.5)

    ' Picks are given as handles separated by spaces: the two writable lines first, then one line
    ' on each refused layer.
    Answer(String.Join(" ", {A, B}.Concat(Refused).Select(AddressOf Handle)))
    Click(Panel.CMDPIC_SaveToGeomObject)

    Assert.Equal("7", PipeOf(A).Nr)
    Assert.Equal(80.5, PipeOf(B).Diameter)
    ' Objects on refused layers are skipped without stopping the save. The other two still get the
    ' data, unlike the failure case below, where nothing is kept.
    Assert.All(Refused, Sub(ID) Assert.Null(PipeOf(ID)))
    ' Only the two written objects appear as grid rows, both with Nr 7.
    Assert.Equal({"7", "7"}, GridRows.Select(Function(r) CStr(r.Cells("Nr").Value)))
  End Sub

  <Fact>
  Public Sub SaveRefusesSeveralDatasetsNoDatasetAndInvalidDataAndWritesNothing()
    Dim A As ObjectId = DrawLine()
    Dim P1 As ObjectId = DrawPipe("1", "Steel"), P2 As ObjectId = DrawPipe("2", "Steel")
    Open()
    ' A pick is queued in case any of the three refused saves reaches the object prompt. A still
    ' holding no data at the end shows that none of them wrote.
    Answer(Handle(A))

    ' Two pipes selected put two datasets in the property grid at once, which the save refuses.
    Doc.Editor.SetImpliedSelection({P1, P2})
    Click(Panel.CMDPIC_SaveToGeomObject)
    Assert.Contains("Multiple objects in Property-Window", Output.ToString())
    ' With nothing selected, the property grid holds no dataset.
    Doc.Editor.SetImpliedSelection({})
    Click(Panel.CMDPIC_SaveToGeomObject)
    Assert.Contains("No data present in Property-Window.", Output.ToString())
    ' A fresh dataset has an empty Nr, and PipeProperties.isDataValid rejects a blank number.
    Click(Panel.CMDPIC_NewObject)
    Click(Panel.CMDPIC_SaveToGeomObject)
    Assert.Contains("Data not valid!", Output.ToString())

    Assert.Null(PipeOf(A))
  End Sub

  <Fact>
  Public Sub WhenOneObjectFailsNoPickedObjectKeepsTheData()
    Dim A As ObjectId = DrawLine(), Full As ObjectId = DrawLine()
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      ' An application name must be in the RegApp table before extended data can be filed under
      ' it.
      Dim RegApp As New RegAppTableRecord With {.Name = "OTHER"}
      CType(AcTrans.GetObject(Doc.Database.RegAppTableId, Teigha.DatabaseServices.OpenMode.ForWrite), RegAppTable).Add(RegApp)
      ' Group code 1001 names the application and 1000 holds a string. A 16300-character string
      ' fills Full's extended data close to the host's per-object limit, so the pipe data cannot
      ' be added to it.
      AcTrans.GetObject(Full, Teigha.DatabaseServices.OpenMode.ForWrite).XData = New ResultBuffer(New TypedValue(1001, "OTHER"), New TypedValue(1000, New String("x"c, 16300)))
      AcTrans.Commit()
    End Using
    Open()
    Click(Panel.CMDPIC_NewObject)
    EditInPropertyGrid("Nr", "1")

    Answer(Handle(A) & " " & Handle(Full))
    Click(Panel.CMDPIC_SaveToGeomObject)

    Assert.Contains("Could not save data to object " & Handle(Full), Output.ToString())
    ' A was picked first and would have been written before Full failed. Its having no data shows
    ' the whole save is dropped once one object fails.
    Assert.Null(PipeOf(A))
    Assert.Null(PipeOf(Full))
    Assert.Empty(GridRows)
  End Sub

  <Fact>
  Public Sub EditingAValueChangesEveryShownObjectAndItsGridCells()
    Dim Pipes As ObjectId() = {DrawPipe("1", "Steel"), DrawPipe("2", "Steel"), DrawPipe("3", "Steel")}
    Open()

    ' The property grid shows whatever the drawing selection holds. An edit there is written to
    ' each shown object: first one pipe, then two at once.
    Doc.Editor.SetImpliedSelection({Pipes(0)})
    EditInPropertyGrid("Material", "Copper")
    Doc.Editor.SetImpliedSelection({Pipes(1), Pipes(2)})
    EditInPropertyGrid("Material", "PVC")

    Assert.Equal({"Copper", "PVC", "PVC"}, Pipes.Select(Function(ID) CStr(PipeOf(ID).Material)))
    Assert.Equal({"Copper", "PVC", "PVC"}, GridRows.Select(Function(r) CStr(r.Cells("Material").Value)))
  End Sub

  <Fact>
  Public Sub SelectingInTheDrawingShowsTheDatasetsAndSelectsAndScrollsToTheirRows()
    ' Forty pipes are enough rows that the grid has to scroll to reach the last ones.
    Dim Pipes As List(Of ObjectId) = Enumerable.Range(1, 40).Select(Function(i) DrawPipe(i.ToString(), "Steel")).ToList()
    Dim Plain As ObjectId = DrawLine()
    Open()

    ' The plain line carries no data, so only pipes 39 and 40 reach the property grid.
    Doc.Editor.SetImpliedSelection({Pipes(38), Plain, Pipes(39)})

    Assert.Equal({"39", "40"}, Panel.PG_OPitem.SelectedObjects.Select(Function(p) CStr(CType(p, Object).Nr)))
    ' Rows are sorted before comparing, so the order in which the grid reports its selected rows
    ' does not matter.
    Assert.Equal({"39", "40"}, Panel.DGV_SelectedObjects.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Nr").Value)).OrderBy(Function(n) n))
    ' A first displayed row past zero shows the grid scrolled down to the selected rows near the
    ' end.
    Assert.True(Panel.DGV_SelectedObjects.FirstDisplayedScrollingRowIndex > 0)

    Doc.Editor.SetImpliedSelection({})
    Assert.Null(Panel.PG_OPitem.SelectedObject)
  End Sub

  <Fact>
  Public Sub ClickingGridRowsSelectsTheirObjectsInTheDrawing()
    Dim Pipes As ObjectId() = {DrawPipe("1", "Steel"), DrawPipe("2", "Steel"), DrawPipe("3", "Steel")}
    Open()
    Panel.DGV_SelectedObjects.ClearSelection()
    Panel.DGV_SelectedObjects.Rows(0).Selected = True
    Panel.DGV_SelectedObjects.Rows(2).Selected = True

    ' OnCellMouseClick is protected, so it is called by reflection. The arguments are column 0,
    ' row 2, a left button and one click, as if the user clicked the last selected row.
    GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
      Invoke(Panel.DGV_SelectedObjects, {New DataGridViewCellMouseEventArgs(0, 2, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})

    ' The drawing selection should hold the objects of both selected rows, not just the clicked
    ' one. Sorting by handle fixes the order for comparison.
    Assert.Equal({Pipes(0), Pipes(2)}, Doc.Editor.SelectImplied().Value.GetObjectIds().OrderBy(Function(ID) ID.Handle.Value))
  End Sub

  <Fact>
  Public Sub RemoveTakesOnlyTheChosenTypesDataFromThePickedObjects()
    ' A second module type is installed, so that data of another type can sit on the same object.
    InstallValves()
    Dim P1 As ObjectId = DrawPipe("1", "Steel"), P2 As ObjectId = DrawPipe("2", "Steel"), Kept As ObjectId = DrawPipe("3", "Steel")
    Dim Valve As Object = ModuleItem("Valves").getNewInstance()
    Valve.Tag = "V1"
    ' P1 now holds both pipe data and valve data.
    SaveData(Valve, P1)
    Open()

    Answer(Handle(P1) & " " & Handle(P2))
    ' Remove acts on the type chosen in the type combo, which here is the pipe module.
    Click(Panel.CMDPIC_DeleteFromGeomObject)

    Assert.Null(PipeOf(P1))
    Assert.Null(PipeOf(P2))
    Assert.Equal("3", PipeOf(Kept).Nr)
    ' Removing pipe data leaves the valve data on P1 untouched.
    Assert.Equal("V1", PipeOf(P1, "Valves").Tag)
    ' Only Kept still has pipe data, so the grid drops to one row.
    Assert.Single(GridRows)

    Answer(Handle(P1) & " " & Handle(P2))
    Click(Panel.CMDPIC_DeleteFromGeomObject)
    ' On this second run P1 holds only valve data and P2 none, and the output reports 1 found.
    Assert.Contains("1 found", Output.ToString())
  End Sub

  <Fact>
  Public Sub RemoveWithoutAPickOrATypeSaysSo()
    DrawPipe("1", "Steel")
    Open()
    ' An empty answer means the object prompt got no pick.
    Answer("")
    Click(Panel.CMDPIC_DeleteFromGeomObject)
    Assert.Contains("No Objects selected.", Output.ToString())

    ' An index of -1 clears the type choice, so Remove has no type to act on.
    Panel.COMB_OPtype.SelectedIndex = -1
    Click(Panel.CMDPIC_DeleteFromGeomObject)
    Assert.Contains("No Object-Type selected", Output.ToString())
  End Sub
End Class
