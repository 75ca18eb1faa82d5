Imports System.Reflection
Imports Teigha.Geometry

Public Class LabelTests
  Inherits Session

  Private Shared Sub Raise(Ctrl As Control, Method As String, Args As EventArgs)
    ' GetMethod is given the argument's exact type to pick the overload. Invoking the protected On
    ' method makes the control raise its event as user input would.
    Ctrl.GetType().GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {Args.GetType()}, Nothing).Invoke(Ctrl, {Args})
  End Sub

  ''' <summary>The label blocks in model space that are not erased.</summary>
  Private Function Labels() As List(Of BlockReference)
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      ' Erased objects are opened too (the True argument) and then dropped by the IsErased check.
      ' TryCast leaves out entities that are not block references; any block reference in the
      ' current space counts.
      Return CType(AcTrans.GetObject(Doc.Database.CurrentSpaceId, Teigha.DatabaseServices.OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().
        Select(Function(ID) TryCast(AcTrans.GetObject(ID, Teigha.DatabaseServices.OpenMode.ForRead, True), BlockReference)).
        Where(Function(b) b IsNot Nothing AndAlso Not b.IsErased).ToList()
    End Using
  End Function

  Private Function AttributeTexts(Label As BlockReference) As String()
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      ' Texts come back in the order of the attribute collection, which follows the attribute
      ' definitions of the block.
      Return Label.AttributeCollection.Cast(Of ObjectId)().Select(Function(ID) CType(AcTrans.GetObject(ID, Teigha.DatabaseServices.OpenMode.ForRead), AttributeReference).TextString).ToArray()
    End Using
  End Function

  <Fact>
  Public Sub AUserDefinedFunctionRunsOnTheDrawingAndTheGridIsRefilledAndItsButtonLightsUnderTheMouse()
    Dim Pipes As ObjectId() = {DrawPipe("5", "Steel"), DrawPipe("9", "Steel"), DrawPipe("2", "Steel")}
    Open()
    ' PipeProperties declares one user-defined function, Renumber, which lands on the first
    ' button.
    Dim Button As PictureBox = Panel.CMDPIC_UserDef01

    Click(Button)

    ' Pipes numbered 5, 9 and 2 become 1, 2 and 3 in the order they were drawn, and the grid is
    ' refilled with the new numbers.
    Assert.Equal({"1", "2", "3"}, Pipes.Select(Function(ID) CStr(PipeOf(ID).Nr)))
    Assert.Equal({"1", "2", "3"}, GridRows.Select(Function(r) CStr(r.Cells("Nr").Value)))
    Raise(Button, "OnMouseEnter", EventArgs.Empty)
    ' The button is highlighted while the mouse is over it and goes back to the panel's colour
    ' when it leaves.
    Assert.Equal(Drawing.Color.MediumAquamarine, Button.BackColor)
    Raise(Button, "OnMouseLeave", EventArgs.Empty)
    Assert.Equal(Panel.BackColor, Button.BackColor)
  End Sub

  <Fact>
  Public Sub LabelSettingsAreWrittenToTheModuleAndTheNumberBoxesTakeOnlyDigitsAndOneSeparator()
    Dim Pipes As OPModules.OPModuleItem = ModuleItem()
    Pipes.OPModule_LabelBlockName = "pipe_label"
    ' A lower-case block name and a zero scale factor are set before opening, to test how the
    ' panel normalises them.
    Pipes.OPModule_LabelBlockScaleFactor = 0.0
    Open()
    ' The combo offers <automatic> plus the module's label block names. "pipe_label" is matched to
    ' PIPE_LABEL at index 1 and written back in that spelling, and a zero scale factor is shown as
    ' 1.
    Assert.Equal({"<automatic>", "PIPE_LABEL"}, Panel.COMB_OPLabelBlockName.Items.Cast(Of String)())
    Assert.Equal(1, Panel.COMB_OPLabelBlockName.SelectedIndex)
    Assert.Equal("PIPE_LABEL", Pipes.OPModule_LabelBlockName)
    Assert.Equal("1", Panel.TXT_OPLabelScalefactor.Text)

    Panel.TXT_OPLabelLayerName.Text = "LABELS "
    Panel.TXT_OPLabelRot90.Text = "90"
    Panel.TXT_OPLabelScalefactor.Text = "1,5"
    ' A text change alone does not write the scale factor: it stays 0 until the box loses focus.
    Assert.Equal(0.0, Pipes.OPModule_LabelBlockScaleFactor)
    Raise(Panel.TXT_OPLabelScalefactor, "OnLostFocus", EventArgs.Empty)
    ' "1,5" is read with a comma separator as 1.5, and the trailing space of the layer name is
    ' trimmed.
    Assert.Equal({"LABELS", "90", "1.5"}, {Pipes.OPModule_LabelBlockLayer, Pipes.OPModule_LabelBlockRot90.ToString(Globalization.CultureInfo.InvariantCulture), Pipes.OPModule_LabelBlockScaleFactor.ToString(Globalization.CultureInfo.InvariantCulture)})

    Dim Refused As New List(Of Char)
    ' Only digits, Backspace and a single decimal separator are accepted. The box already holds
    ' "1,5", so '.' is refused along with 'a' and '-'.
    For Each Key As Char In {"7"c, "a"c, "-"c, "."c, ChrW(Keys.Back)}
      Dim Args As New KeyPressEventArgs(Key)
      Raise(Panel.TXT_OPLabelScalefactor, "OnKeyPress", Args)
      If Args.Handled Then Refused.Add(Key)
    Next
    Assert.Equal({"a"c, "-"c, "."c}, Refused)
    Dim Dot As New KeyPressEventArgs("."c)
    ' The rotation box holds "90" with no separator yet, so a '.' is still accepted there.
    Raise(Panel.TXT_OPLabelRot90, "OnKeyPress", Dot)
    Assert.False(Dot.Handled)
  End Sub

  <Fact>
  Public Sub TheArrowFoldsAndUnfoldsTheLabelDetails()
    Open()
    Dim Unfolded As Integer = Panel.PAN_LabelDetails.Height
    Click(Panel.PIC_LabelDetailShowHide)
    ' Folded, the details panel shrinks to the bottom of its heading label, so only the heading
    ' stays visible.
    Assert.Equal(Panel.LAB_LabelDetails.Bottom, Panel.PAN_LabelDetails.Height)
    Click(Panel.PIC_LabelDetailShowHide)
    Assert.Equal(Unfolded, Panel.PAN_LabelDetails.Height)
  End Sub

  <Fact>
  Public Sub InsertLabelPutsALabelAtEachPickOnTheLabelLayerWithTheDataAndRefusesObjectsWithoutData()
    ' The attribute tags NR and Material have matching properties; OTHER has none.
    DefineBlock("PIPE_LABEL", "NR", "Material", "OTHER")
    Dim P1 As ObjectId = DrawPipe("7", "Steel"), P2 As ObjectId = DrawPipe("8", "Copper"), Plain As ObjectId = DrawLine()
    Dim Pipes As OPModules.OPModuleItem = ModuleItem()
    Pipes.OPModule_LabelBlockLayer = "PIPE_LABELS"
    Pipes.OPModule_LabelBlockScaleFactor = 2.0
    ' Rotation is given in degrees here; 90 degrees comes back below as π/2 radians on the block
    ' reference.
    Pipes.OPModule_LabelBlockRot90 = 90.0
    Open()

    ' Each answer is an object handle and an insertion point. The plain line is refused, and the
    ' closing empty answer ends the repeated prompt.
    Answer(Handle(Plain) & " 1,1", Handle(P1) & " 100,50", Handle(P2) & " 200,80", "")
    Click(Panel.CMDPIC_InsertLabelBlock)

    Assert.Contains("Selected Object does not hold TORTERIO-ObjectProperty-Data of type Pipes!", Output.ToString())
    Dim Inserted As List(Of BlockReference) = Labels()
    Assert.Equal({New Point3d(100, 50, 0), New Point3d(200, 80, 0)}, Inserted.Select(Function(b) b.Position))
    Assert.All(Inserted, Sub(b)
                           Assert.Equal("PIPE_LABELS", b.Layer)
                           Assert.Equal(2.0, b.ScaleFactors.X)
                           Assert.Equal(Math.PI / 2, b.Rotation, 9)
                         End Sub)
    ' NR takes the Nr value and Material the material, while OTHER, with no matching property,
    ' gets "?".
    Assert.Equal({"7", "Steel", "?"}, AttributeTexts(Inserted(0)))
    Assert.Equal({"8", "Copper", "?"}, AttributeTexts(Inserted(1)))
    Click(Panel.CMDPIC_RefreshGridView)
    ' Labels carry no pipe data, so after a refresh the grid still lists just the two pipes.
    Assert.Equal(2, GridRows.Count)
  End Sub

  <Fact>
  Public Sub InsertLabelWithoutATypeOrWithoutTheBlockSaysSoAndInsertsNothing()
    Dim P1 As ObjectId = DrawPipe("7", "Steel")
    Open()

    Answer(Handle(P1) & " 100,50", "")
    Click(Panel.CMDPIC_InsertLabelBlock)
    ' No PIPE_LABEL is defined in this drawing, so <automatic> finds no block to take and nothing
    ' is inserted.
    Assert.Contains("Label block '<automatic>' is not defined in the drawing.", Output.ToString())

    ' Without a chosen type there is no module to take the data or the label settings from.
    Panel.COMB_OPtype.SelectedIndex = -1
    Click(Panel.CMDPIC_InsertLabelBlock)
    Assert.Contains("No Module selected in TORTERIO-ObjectProperty Palette", Output.ToString())
    Assert.Empty(Labels())
  End Sub

  <Fact>
  Public Sub AutomaticTakesTheFirstLabelBlockTheDrawingDefines()
    InstallValves()
    ' Only VALVE_B is defined in the drawing, so <automatic> falls on it. Its TAG attribute is
    ' filled from the valve's Tag.
    DefineBlock("VALVE_B", "TAG")
    Dim ID As ObjectId = DrawLine()
    Dim Valve As Object = ModuleItem("Valves").getNewInstance()
    Valve.Tag = "V1"
    SaveData(Valve, ID)
    Open()
    Panel.COMB_OPtype.SelectedIndex = Panel.COMB_OPtype.FindStringExact("Valves")

    Answer(Handle(ID) & " 5,5", "")
    Click(Panel.CMDPIC_InsertLabelBlock)

    Assert.Equal("VALVE_B", Labels().Single().Name)
    Assert.Equal({"V1"}, AttributeTexts(Labels().Single()))
  End Sub

  <Fact>
  Public Sub ALabelWhoseAttributesCannotBeFilledIsErased()
    AddLayer("LOCKED").IsLocked = True
    Dim Block As ObjectId = DefineBlock("PIPE_LABEL", "NR")
    Using AcTrans As Transaction = Doc.Database.TransactionManager.StartTransaction()
      For Each AttID As ObjectId In CType(AcTrans.GetObject(Block, Teigha.DatabaseServices.OpenMode.ForRead), BlockTableRecord)
        ' Putting the attribute definition on a locked layer means the label's attribute cannot be
        ' written once inserted.
        CType(AcTrans.GetObject(AttID, Teigha.DatabaseServices.OpenMode.ForRead), Entity).Layer = "LOCKED"
      Next
      AcTrans.Commit()
    End Using
    Dim P1 As ObjectId = DrawPipe("7", "Steel")
    Open()

    Answer(Handle(P1) & " 100,50", "")
    Click(Panel.CMDPIC_InsertLabelBlock)

    Assert.Contains("TORTERIO-ObjectProperty info could not be saved to Attributes", Output.ToString())
    ' The label whose attribute could not be filled is erased, so no label is left.
    Assert.Empty(Labels())
  End Sub
End Class
