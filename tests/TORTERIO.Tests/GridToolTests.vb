Imports Teigha.Geometry

Public Class GridToolTests
  Inherits Session

  ''' <summary>
  ''' IDs of the drawn pipes, in the same order as the data strings in DrawPipesAndOpen.
  ''' </summary>
  Private Pipes As List(Of ObjectId)

  ''' <summary>Pipes 100 Steel 50, 105 Copper 80, 150 Steel 100, 201 PVC 50, 250 Steel 80, 1000 Copper 50, 99 Steel 50.</summary>
  Private Sub DrawPipesAndOpen()
    Dim Data As String() = {"100 Steel 50", "105 Copper 80", "150 Steel 100", "201 PVC 50", "250 Steel 80", "1000 Copper 50", "99 Steel 50"}
    ' Each string is split at spaces into Nr, material and diameter. The last argument rises by 20
    ' per pipe (0, 20, 40 ...).
    Pipes = Data.Select(Function(d, i) DrawPipe(d.Split(" "c)(0), d.Split(" "c)(1), CDbl(d.Split(" "c)(2)), i * 20)).ToList()
    Open()
  End Sub

  ''' <summary>Typed into the filter row's cell of that column, as the user does, ending with the edit.</summary>
  Private Sub TypeInFilter(Column As String, Text As String)
    Dim Filter As DataGridView = Panel.DGV_SelectedObjects_FILTER
    ' The value goes through the filter grid's editing control, so the filter is applied on
    ' EndEdit just as after typing. Setting the cell value directly would bypass that path.
    Filter.CurrentCell = Filter.Rows(0).Cells(Column)
    Filter.BeginEdit(True)
    Filter.EditingControl.Text = Text
    Filter.EndEdit()
  End Sub

  Private ReadOnly Property Nrs As String()
    Get
      Return GridRows.Select(Function(r) CStr(r.Cells("Nr").Value)).ToArray()
    End Get
  End Property

  <Fact>
  Public Sub TheFilterRowShowsOnlyMatchingRows()
    DrawPipesAndOpen()

    TypeInFilter("Material", "Steel")
    Assert.Equal({"100", "150", "250", "99"}, Nrs)
    ' The Steel condition is still set, so both conditions apply. Of 100, 150, 250 and 99, only
    ' 100 and 150 match 1*.
    TypeInFilter("Nr", "1*")
    Assert.Equal({"100", "150"}, Nrs)
    TypeInFilter("Material", "")
    ' The range compares Nr as text. "1000" sorts between "100" and "200", so it is kept. "99",
    ' "201" and "250" sort outside the range.
    TypeInFilter("Nr", "100...200")
    Assert.Equal({"100", "105", "150", "1000"}, Nrs)
    TypeInFilter("Nr", "")
    ' A plain number matches the diameter exactly: only the four pipes with diameter 50.
    TypeInFilter("Diameter", "50")
    Assert.Equal({"100", "201", "1000", "99"}, Nrs)
    ' Text in the numeric diameter column cannot form a condition and gives an error.
    TypeInFilter("Diameter", "abc")
    Assert.Contains("Error in Filterdefinition", Output.ToString())
  End Sub

  <Fact>
  Public Sub AFilterWithTwoRangeMarksGivesItsErrorAndKeepsTheConditionsBeforeIt()
    DrawPipesAndOpen()
    TypeInFilter("Material", "Copper")
    ' The faulty Remark filter only adds an error message. The Copper condition set before it
    ' still limits the rows to 105 and 1000.
    TypeInFilter("Remark", "a...b...c")
    Assert.Contains("Error in Filterdefinition Remark: a...b...c contains more than one '...'", Output.ToString())
    Assert.Equal({"105", "1000"}, Nrs)
  End Sub

  <Fact>
  Public Sub ResetFilterEmptiesTheFilterCellsAndShowsAllRows()
    DrawPipesAndOpen()
    TypeInFilter("Material", "PVC")
    Assert.Single(GridRows)
    Click(Panel.CMDPIC_ResetFilter)
    ' After reset the filter cell holds no value at all, not an empty string.
    Assert.Null(Panel.DGV_SelectedObjects_FILTER.Rows(0).Cells("Material").Value)
    Assert.Equal(7, GridRows.Count)
  End Sub

  <Fact>
  Public Sub SelectSimilarFiltersByTheSharedValuesAndSelectsWhatIsLeftInGridAndDrawing()
    DrawPipesAndOpen()
    ' Pipes 0 and 2 are 100 Steel 50 and 150 Steel 100. They share only the material, so only
    ' Material goes into the filter row and Nr and Diameter stay empty.
    Doc.Editor.SetImpliedSelection({Pipes(0), Pipes(2)})

    Click(Panel.CMDPIC_SelectSimilar)

    Dim FilterRow As DataGridViewRow = Panel.DGV_SelectedObjects_FILTER.Rows(0)
    Assert.Equal("Steel", FilterRow.Cells("Material").Value)
    Assert.Null(FilterRow.Cells("Nr").Value)
    Assert.Null(FilterRow.Cells("Diameter").Value)
    Assert.Equal({"100", "150", "250", "99"}, Nrs)
    ' Every row left by the filter is selected, and the same four pipes are selected in the
    ' drawing.
    Assert.Equal(4, Panel.DGV_SelectedObjects.SelectedRows.Count)
    Assert.Equal({Pipes(0), Pipes(2), Pipes(4), Pipes(6)}, Doc.Editor.SelectImplied().Value.GetObjectIds().OrderBy(Function(ID) ID.Handle.Value))
  End Sub

  <Fact>
  Public Sub SelectSimilarWithoutSelectedRowsSaysSo()
    DrawPipesAndOpen()
    ' With no grid row selected, there is nothing to compare against.
    Panel.DGV_SelectedObjects.ClearSelection()
    Click(Panel.CMDPIC_SelectSimilar)
    Assert.Contains("No data in Property-Window to select anything identical", Output.ToString())
  End Sub

  <Fact>
  Public Sub ZoomCentresTheViewOnTheSelectedObjectsLeavingOutThoseWithoutExtents()
    DrawPipesAndOpen()
    Dim BlockID As ObjectId = DefineBlock("EMPTY")
    Dim NoExtents As ObjectId
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      Dim Space As BlockTableRecord = CType(AcTrans.GetObject(Doc.Database.CurrentSpaceId, Teigha.DatabaseServices.OpenMode.ForWrite), BlockTableRecord)
      ' The block was defined with nothing in it, so this reference has no extents. Placed at
      ' 500,500, it would pull the view far away if it were counted.
      NoExtents = Space.AppendEntity(New BlockReference(New Point3d(500, 500, 0), BlockID))
      AcTrans.Commit()
    End Using
    Doc.Editor.SetImpliedSelection({Pipes(1), Pipes(2), NoExtents})

    Click(Panel.CMDPIC_ZoomToObject)

    Dim View As ViewTableRecord = Doc.Editor.GetCurrentView()
    ' A centre of 35,2.5 with width 30 and height 5 comes from the extents of Pipes(1) and
    ' Pipes(2) only. The empty reference is left out.
    Assert.Equal(New Point2d(35, 2.5), View.CenterPoint)
    Assert.Equal(30.0, View.Width)
    Assert.Equal(5.0, View.Height)

    Panel.DGV_SelectedObjects.ClearSelection()
    Click(Panel.CMDPIC_ZoomToObject)
    Assert.Contains("No cell/row selected.", Output.ToString())
  End Sub
End Class
