' Attaches typed property datasets to entities in a BricsCAD drawing, edits them in a PropertyGrid
' and lists every entity that carries the current module type in a DataGridView with a one-row
' filter grid above it. Choosing a module in COMB_OPtype sets pOPModuleTypeCurrent, binds the
' numbered user-function buttons and the label settings, and reloads the list from the drawing.
' When the drawing's implied selection changes, the handler attached through AcadDoc loads the
' matching datasets into the PropertyGrid; edits there are written back and mirrored into the
' list, and clicking list rows pushes the selection back to the drawing. Each write path locks the
' document, runs its changes in one transaction and disposes both in a Finally block. myInitialize
' fills the type list, setting AcadDoc hooks the selection event, and myFinalize unhooks it again.
Imports TORTERIO.TORTERIOTools
Imports TORTERIO.TORTERIOAcadConn

Public Class UC_ObjectProperties
#Region "Member"
    ''' <summary>
    ''' Document whose ImpliedSelectionChanged event drives the PropertyGrid;
    ''' selectObjectsInDrawingFromSelectionInGrid and selectionChanged use it directly, so it must
    ''' be set before those run.
    ''' </summary>
    Private pAcadDoc As Bricscad.ApplicationServices.Document = Nothing
    ''' <summary>
    ''' True while selectionChanged is attached to pAcadDoc; the AcadDoc setter reads it so the
    ''' handler is attached at most once and detached before the document is replaced.
    ''' </summary>
    Private pAcadDocHandlerInitialized As Boolean = False

    ''' <summary>
    ''' Name of the extra DataTable column that holds the ObjectPropertiesBase instance itself; rows
    ''' are matched to drawing objects through it, and loops over visible columns skip it.
    ''' </summary>
    Private Const DGVColName_OPObjInstance As String = "OPSourceObj"
    ''' <summary>
    ''' Compared with zero in selectionChanged to decide whether an empty drawing selection still
    ''' needs to clear the PropertyGrid.
    ''' </summary>
    Private pSelSetCount As Integer = 0

    ''' <summary>
    ''' Background colour to restore on MouseLeave; the MouseEnter handlers fill it from the user
    ''' control's own BackColor, not the button's.
    ''' </summary>
    Private pBackColorPrev As System.Drawing.Color = Nothing
    ''' <summary>
    ''' Prefix of the numbered PictureBoxes for module-defined functions; a one-based index
    ''' formatted with two digits is appended, so the third function uses CMDPIC_UserDef03.
    ''' </summary>
    Private Const pControlName_UserDefFunc_Prefix As String = "CMDPIC_UserDef"
    ''' <summary>
    ''' Module type whose objects the list shows; set only when a type is picked in COMB_OPtype, and
    ''' read by DGVFill and by selectionChanged to filter the drawing selection.
    ''' </summary>
    Private pOPModuleTypeCurrent As OPModules.OPModuleItem = Nothing
#End Region

#Region "Properties"
#Region "Initialize / Finalize"
    ''' <summary>
    ''' Fills the module-type combo; picking an entry there raises COMB_OPtype_SelectedIndexChanged,
    ''' which does the rest of the setup.
    ''' </summary>
    Public Sub myInitialize()
        OPModules.fillComboBox(COMB_OPtype)
    End Sub

    ''' <summary>
    ''' Setting AcadDoc to Nothing goes through the property setter, so the selection handler is
    ''' detached before the combo and the PropertyGrid are emptied.
    ''' </summary>
    Public Sub myFinalize()
        AcadDoc = Nothing
        COMB_OPtype.Items.Clear()
        PG_OPitem.SelectedObject = Nothing
    End Sub

    Public Sub clearDataContent()
        PG_OPitem.SelectedObject = Nothing
        DGVClear()
    End Sub
#End Region
    Private ReadOnly Property isLoading As Boolean
        Get
            ' True as long as ObjectPropertiesLoad.isInitializedUC is not set; DGVFill consults it
            ' when choosing the message type.
            Return Not ObjectPropertiesLoad.isInitializedUC
        End Get
    End Property

    Public Property AcadDoc As Bricscad.ApplicationServices.Document
        Get
            Return pAcadDoc
        End Get
        Set(value As Bricscad.ApplicationServices.Document)
            ' Detach from the old document only when it is actually being replaced; a disposed
            ' document is skipped because its events can no longer be touched, but the flag is
            ' reset either way so the new document gets the handler.
            If pAcadDocHandlerInitialized AndAlso (Not pAcadDoc Is value) Then
                If pAcadDoc IsNot Nothing AndAlso Not pAcadDoc.IsDisposed Then
                    RemoveHandler pAcadDoc.ImpliedSelectionChanged, AddressOf selectionChanged
                End If
                pAcadDocHandlerInitialized = False
            End If
            ' A different document makes the shown datasets stale, so they are cleared; assigning
            ' the same document again leaves the content untouched.
            If Not pAcadDoc Is value Then
                pAcadDoc = value
                clearDataContent()
            End If
            ' Example: switching from document A to B detaches from A, clears the view and
            ' attaches to B; assigning Nothing detaches and clears without attaching anything.
            If pAcadDoc IsNot Nothing AndAlso Not pAcadDocHandlerInitialized Then
                AddHandler pAcadDoc.ImpliedSelectionChanged, AddressOf selectionChanged
                pAcadDocHandlerInitialized = True
            End If
        End Set
    End Property
#End Region

#Region "Button-Functions"
    ''' <summary>
    ''' Puts a fresh, unsaved instance of the chosen module type into the PropertyGrid; nothing
    ''' reaches the drawing until CMDPIC_SaveToGeomObject is clicked.
    ''' </summary>
    Private Sub CMDPIC_NewObject_Click(sender As Object, e As EventArgs) Handles CMDPIC_NewObject.Click
        If COMB_OPtype.SelectedItem IsNot Nothing Then
            ' The combo items are DictionaryEntry values whose Value is the module; TryCast leaves
            ' OP_ModuleItem as Nothing for any other kind of value.
            Dim OP_ModuleItem As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)
            If Not OP_ModuleItem Is Nothing Then
                PG_OPitem.SelectedObject = OP_ModuleItem.getNewInstance()
            End If
        End If

    End Sub

    Private Sub CMDPIC_SaveToGeomObject_Click(sender As Object, e As EventArgs) Handles CMDPIC_SaveToGeomObject.Click
        ' Highest message ID before the work starts; if messages were added meanwhile, only those
        ' newer ones are shown at the end.
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        Dim AcadDoc As Bricscad.ApplicationServices.Document = Nothing
        Dim AcadDocLock As Bricscad.ApplicationServices.DocumentLock = Nothing
        Dim AcadDBTrans As Teigha.DatabaseServices.Transaction = Nothing
        Try

            ' Several objects in the grid means several differing datasets, so there is no single
            ' set of values to copy onto the picked entities.
            If PG_OPitem.SelectedObjects IsNot Nothing AndAlso PG_OPitem.SelectedObjects.Count > 1 Then
                TORTERIOMessaging.MessageAdd("Multiple objects in Property-Window, multiple values can't be assigned to objects." & vbCrLf & _
                                        "Please create a single dataset in the Property-Window!", "TORTERIO.UC_ObjectProperties.CMDPIC_SaveToGeomObject_Click", Nothing)

            ElseIf PG_OPitem.SelectedObject Is Nothing Then
                TORTERIOMessaging.MessageAdd("No data present in Property-Window." & vbCrLf &
                                        "Please create a new dataset in the Property-Window!", "TORTERIO.UC_ObjectProperties.CMDPIC_SaveToGeomObject_Click", Nothing)

            Else
                Dim OPObj As ObjectPropertiesBase = PG_OPitem.SelectedObject
                If Not OPObj.isDataValid Then
                    TORTERIOMessaging.MessageAdd("Data not valid!" & vbCrLf & _
                                            "Please correct dataset in the Property-Window!", "TORTERIO.UC_ObjectProperties.CMDPIC_SaveToGeomObject_Click", Nothing)
                Else
                    TORTERIOAcConn.AcSetFocus()
                    AcadDoc = TORTERIOAcConn.AcadDocument_Current

                    ' The lock is required to write to the document from a palette event rather
                    ' than from a command; clearing the implied selection makes the selection
                    ' prompt below ask the user instead of reusing pre-picked objects.
                    AcadDocLock = AcadDoc.LockDocument()
                    AcadDoc.Editor.SetImpliedSelection(New Teigha.DatabaseServices.ObjectId() {})

                    ' The layer list restricts picking to layers that are visible and unlocked,
                    ' and the dataset decides whether only model space may be used.
                    Dim SelSet As Bricscad.EditorInput.SelectionSet = TORTERIOAcTools.getSelectionSet(AcadDoc.Editor, getLayernames(AcadDoc.Database), OPObj.selectModelSpaceOnly, True, "Select Object(s): ")

                    Dim OPError As Boolean = False
                    If SelSet IsNot Nothing AndAlso SelSet.Count > 0 Then
                        ' One transaction covers all picked objects, so a failure on any object
                        ' stops the loop and, without the commit below, the writes to earlier
                        ' objects are discarded too when it is disposed.
                        AcadDBTrans = AcadDoc.Database.TransactionManager.StartTransaction()

                        For Each ObjID As Teigha.DatabaseServices.ObjectId In SelSet.GetObjectIds
                            If Not OPObj.saveDataToObjectNew(AcadDoc, AcadDBTrans, ObjID) Then
                                OPError = True
                                Exit For
                            End If
                        Next

                    End If
                    If AcadDBTrans IsNot Nothing AndAlso Not OPError Then AcadDBTrans.Commit()
                End If
            End If
        Catch ex As Exception
            TORTERIOMessaging.MessageAdd("Unknown error occured saving current data to Entity", "TORTERIO.UC_ObjectProperties.CMDPIC_SaveToGeomObject_Click", ex)
        Finally
            ' Dispose the transaction before releasing the lock; the list is then rebuilt whether
            ' or not the save succeeded.
            If AcadDBTrans IsNot Nothing Then AcadDBTrans.Dispose() : AcadDBTrans = Nothing
            If AcadDocLock IsNot Nothing Then AcadDocLock.Dispose() : AcadDocLock = Nothing
            DGVFill(True)
        End Try

        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID Then TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)
        ' Hands focus back to the command line once the palette action is finished.
        TORTERIOAcadConn.TORTERIOAcConn.AcSendCommandPrompt()
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of layers that are not proxies, frozen, hidden, locked or off,
    ''' e.g. "0,Walls"; any error while reading the layer table ends the scan and returns whatever
    ''' was collected, possibly an empty string.
    ''' </summary>
    Private Function getLayernames(ByRef AcadDocDB As Teigha.DatabaseServices.Database) As String
        Dim Layernames As String = ""

        Dim AcadDocDBTrans As Teigha.DatabaseServices.Transaction = Nothing
        Try

            AcadDocDBTrans = AcadDocDB.TransactionManager.StartTransaction()
            Dim AcadDocDBLayertable As Teigha.DatabaseServices.LayerTable = AcadDocDBTrans.GetObject(AcadDocDB.LayerTableId, Teigha.DatabaseServices.OpenMode.ForRead)

            For Each LayertableID As Teigha.DatabaseServices.ObjectId In AcadDocDBLayertable
                If LayertableID.IsValid AndAlso Not LayertableID.IsErased Then
                    Dim AcadDocDBLayerRec As Teigha.DatabaseServices.LayerTableRecord = AcadDocDBTrans.GetObject(LayertableID, Teigha.DatabaseServices.OpenMode.ForRead)
                    If Not AcadDocDBLayerRec.IsAProxy _
                      AndAlso Not AcadDocDBLayerRec.IsFrozen _
                      AndAlso Not AcadDocDBLayerRec.IsHidden _
                      AndAlso Not AcadDocDBLayerRec.IsLocked _
                      AndAlso Not AcadDocDBLayerRec.IsOff Then

                        ' Adds a separator only between names, so the list never starts or ends
                        ' with a comma.
                        If Layernames.Length > 0 Then
                            Layernames = Layernames & "," & AcadDocDBLayerRec.Name
                        Else
                            Layernames = AcadDocDBLayerRec.Name
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
        Finally
            If AcadDocDBTrans IsNot Nothing Then AcadDocDBTrans.Dispose() : AcadDocDBTrans = Nothing
        End Try

        Return Layernames
    End Function

    ''' <summary>
    ''' Handler for the drawing's ImpliedSelectionChanged: a successful implied selection is passed
    ''' on to the overload below, anything else clears the PropertyGrid.
    ''' </summary>
    Private Sub selectionChanged(ByVal sender As Object, e As EventArgs)
        Dim SelSetIs As Bricscad.EditorInput.PromptSelectionResult = pAcadDoc.Editor.SelectImplied()
        If SelSetIs IsNot Nothing AndAlso SelSetIs.Status = Bricscad.EditorInput.PromptStatus.OK _
          AndAlso SelSetIs.Value IsNot Nothing Then
            selectionChanged(SelSetIs.Value)
        ElseIf SelSetIs Is Nothing OrElse Not SelSetIs.Status = Bricscad.EditorInput.PromptStatus.OK Then
            If pSelSetCount <> 0 Then
                pSelSetCount = 0
                selectionChanged(Nothing)
            ElseIf PG_OPitem.SelectedObject IsNot Nothing Then
                pSelSetCount = 0
                selectionChanged(Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads into the PropertyGrid every selected entity that holds data of pOPModuleTypeCurrent;
    ''' setting SelectedObjects raises PG_OPitem_SelectedObjectsChanged, which then syncs the list.
    ''' </summary>
    Private Sub selectionChanged(ByRef SelSet As Bricscad.EditorInput.SelectionSet)
        'Alle Objekte des Typs pOPModuleTypeCurrent in den SelSet ausgeben
        If SelSet Is Nothing OrElse SelSet.Count = 0 Then
            PG_OPitem.SelectedObject = Nothing

        Else
            ' Entities without data of the current type are not returned, so a selection of only
            ' foreign entities empties the grid.
            Dim OPObjList As List(Of ObjectPropertiesBase) = ObjectPropertiesBase.getOPObjectsFromSelectionSet(SelSet, pOPModuleTypeCurrent)

            If OPObjList IsNot Nothing AndAlso OPObjList.Count > 0 Then
                PG_OPitem.SelectedObjects = OPObjList.ToArray
            Else
                PG_OPitem.SelectedObject = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a new object set arrives, the grid collapses everything and expands only the top-level
    ''' categories whose label does not contain INTERN in any letter case; then the list highlights
    ''' the same objects.
    ''' </summary>
    Private Sub PG_OPitem_SelectedObjectsChanged(sender As Object, e As EventArgs) Handles PG_OPitem.SelectedObjectsChanged
        If PG_OPitem.SelectedObject IsNot Nothing Then
            Dim OPObj As ObjectPropertiesBase = TryCast(PG_OPitem.SelectedObject, ObjectPropertiesBase)
            If OPObj IsNot Nothing Then
                'Hier sollen alle Knoten aufgelistet werden, 
                '  aus der Liste bereits internen aber hide einklappen
                ' Mono's PropertyGrid.Refresh sets the objects again and so raises this event again.
                RemoveHandler PG_OPitem.SelectedObjectsChanged, AddressOf PG_OPitem_SelectedObjectsChanged
                Try
                    PG_OPitem.Refresh()
                    PG_OPitem.SuspendLayout()
                    PG_OPitem.CollapseAllGridItems()
                    ' Climbs from the selected item to the root so that the top-level categories
                    ' are its children.
                    Dim myGridItemParent As System.Windows.Forms.GridItem = PG_OPitem.SelectedGridItem
                    While myGridItemParent.Parent IsNot Nothing
                        myGridItemParent = myGridItemParent.Parent
                    End While
                    ' Walks the categories backwards; matching is done on the upper-cased label,
                    ' so "Internal" and "INTERN" are both kept collapsed.
                    For i As Integer = myGridItemParent.GridItems.Count - 1 To 0 Step -1
                        Dim myGridItemSub As System.Windows.Forms.GridItem = myGridItemParent.GridItems(i)
                        If myGridItemSub.Label.ToUpper Like "*INTERN*" Then
                            'Hidden nicht anzeigen
                        Else
                            myGridItemSub.Expanded = True
                        End If
                    Next
                Catch ex As Exception

                Finally
                    PG_OPitem.ResumeLayout()
                    ' The handler is reattached in Finally so that a failure while expanding
                    ' cannot leave the grid deaf to later selection changes.
                    AddHandler PG_OPitem.SelectedObjectsChanged, AddressOf PG_OPitem_SelectedObjectsChanged
                End Try
            End If
        End If

        ' Runs even when the grid was emptied, so the list selection always follows the
        ' PropertyGrid.
        DGVSelectedObjectsUpdate()
    End Sub

    ''' <summary>
    ''' Writes the edited value of every shown dataset back to its entity in one transaction, then
    ''' regenerates the display and refreshes the list rows only if at least one save reported that
    ''' this is needed.
    ''' </summary>
    Private Sub PG_OPitem_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles PG_OPitem.PropertyValueChanged
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        Dim AcadDoc As Bricscad.ApplicationServices.Document = Nothing
        Dim AcadDocLock As Bricscad.ApplicationServices.DocumentLock = Nothing
        Dim AcadDBTrans As Teigha.DatabaseServices.Transaction = Nothing
        Try
            Dim RegenNeeded As Boolean = False
            AcadDoc = TORTERIOAcadConn.TORTERIOAcConn.AcadDocument_Current

            AcadDocLock = AcadDoc.LockDocument()

            AcadDBTrans = AcadDoc.Database.TransactionManager.StartTransaction()
            For Each OPObjItem As ObjectPropertiesBase In PG_OPitem.SelectedObjects
                If OPObjItem.saveDataToObject(AcadDoc, AcadDBTrans, True) Then
                    RegenNeeded = True
                End If
            Next
            ' The commit comes before the regen so the redraw reflects the new data.
            AcadDBTrans.Commit()

            If RegenNeeded Then
                AcadDoc.Editor.Regen()
                ' Updates the existing DataTable rows in place instead of reloading the whole
                ' drawing.
                DGVUpdateCellValues(CType(PG_OPitem.SelectedObjects, ObjectPropertiesBase()))
            End If
        Catch ex As Exception
            TORTERIOMessaging.MessageAdd("Error updating values on object(s)", "TORTERIO.UC_ObjectProperties.PG_OPitem_PropertyValueChanged", ex)
        Finally
            If AcadDBTrans IsNot Nothing Then AcadDBTrans.Dispose() : AcadDBTrans = Nothing
            If AcadDocLock IsNot Nothing Then AcadDocLock.Dispose() : AcadDocLock = Nothing
        End Try

        ' Refreshes the grid so values changed while saving become visible.
        PG_OPitem.Refresh()
        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID() Then TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)
    End Sub

    ''' <summary>
    ''' Shared click handler for the twelve user-function buttons; the Tag holds the function bound
    ''' in COMB_OPtype_SelectedIndexChanged, and a button with no Tag does nothing.
    ''' </summary>
    Private Sub CMDPIC_UserDefFunc_Click(sender As Object, e As EventArgs) Handles _
            CMDPIC_UserDef01.Click,
            CMDPIC_UserDef02.Click,
            CMDPIC_UserDef03.Click,
            CMDPIC_UserDef04.Click,
            CMDPIC_UserDef05.Click,
            CMDPIC_UserDef06.Click,
            CMDPIC_UserDef07.Click,
            CMDPIC_UserDef08.Click,
            CMDPIC_UserDef09.Click,
            CMDPIC_UserDef10.Click,
            CMDPIC_UserDef11.Click,
            CMDPIC_UserDef12.Click

        If CType(sender, Control).Tag IsNot Nothing Then
            Dim opUsrDefFunc As OPModules.OPFlexModuleItem = TryCast(CType(sender, Control).Tag, OPModules.OPFlexModuleItem)
            If opUsrDefFunc IsNot Nothing Then
                opUsrDefFunc.CallFunc()

                ' The function itself declares whether it changed data the list shows; only then
                ' is the list rebuilt.
                If opUsrDefFunc.FuncCallNeedsUpdateDGV Then
                    DGVFill(True)
                End If

                TORTERIOAcadConn.TORTERIOAcConn.AcSendCommandPrompt()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hover highlight for bound user-function buttons only; unbound ones, whose Tag was cleared by
    ''' UserDefFunc_remove, keep their look.
    ''' </summary>
    Private Sub CMDPIC_UserDefFunc_MouseEnter(sender As Object, e As EventArgs) Handles _
            CMDPIC_UserDef01.MouseEnter,
            CMDPIC_UserDef02.MouseEnter,
            CMDPIC_UserDef03.MouseEnter,
            CMDPIC_UserDef04.MouseEnter,
            CMDPIC_UserDef05.MouseEnter,
            CMDPIC_UserDef06.MouseEnter,
            CMDPIC_UserDef07.MouseEnter,
            CMDPIC_UserDef08.MouseEnter,
            CMDPIC_UserDef09.MouseEnter,
            CMDPIC_UserDef10.MouseEnter,
            CMDPIC_UserDef11.MouseEnter,
            CMDPIC_UserDef12.MouseEnter

        Dim ctrl As Control = CType(sender, Control)
        If ctrl.Tag IsNot Nothing Then
            pBackColorPrev = Me.BackColor
            If ctrl.Enabled Then ctrl.BackColor = Color.MediumAquamarine
        End If

    End Sub

    ''' <summary>
    ''' Restores the colour remembered on MouseEnter, only for bound buttons so unbound ones are
    ''' never repainted.
    ''' </summary>
    Private Sub CMDPIC_UserDefFunc_MouseLeave(sender As Object, e As EventArgs) Handles _
            CMDPIC_UserDef01.MouseLeave,
            CMDPIC_UserDef02.MouseLeave,
            CMDPIC_UserDef03.MouseLeave,
            CMDPIC_UserDef04.MouseLeave,
            CMDPIC_UserDef05.MouseLeave,
            CMDPIC_UserDef06.MouseLeave,
            CMDPIC_UserDef07.MouseLeave,
            CMDPIC_UserDef08.MouseLeave,
            CMDPIC_UserDef09.MouseLeave,
            CMDPIC_UserDef10.MouseLeave,
            CMDPIC_UserDef11.MouseLeave,
            CMDPIC_UserDef12.MouseLeave

        Dim ctrl As Control = CType(sender, Control)
        If ctrl.Tag IsNot Nothing Then
            If ctrl.BackColor <> pBackColorPrev Then ctrl.BackColor = pBackColorPrev
        End If
    End Sub


    ''' <summary>
    ''' Hover highlight for the fixed toolbar buttons; disabled buttons are not highlighted.
    ''' </summary>
    Private Sub CMDPIC_MouseEnter(sender As Object, e As EventArgs) Handles _
        CMDPIC_NewObject.MouseEnter,
        CMDPIC_SaveToGeomObject.MouseEnter,
        CMDPIC_DeleteFromGeomObject.MouseEnter,
        CMDPIC_ResetFilter.MouseEnter,
        CMDPIC_RefreshGridView.MouseEnter,
        CMDPIC_SelectSimilar.MouseEnter
        pBackColorPrev = Me.BackColor
        Dim ctrl As Control = CType(sender, Control)
        If ctrl.Enabled Then ctrl.BackColor = Color.MediumAquamarine

    End Sub

    Private Sub CMDPIC_MouseLeave(sender As Object, e As EventArgs) Handles _
        CMDPIC_NewObject.MouseLeave,
        CMDPIC_SaveToGeomObject.MouseLeave,
        CMDPIC_DeleteFromGeomObject.MouseLeave,
        CMDPIC_ResetFilter.MouseLeave,
        CMDPIC_RefreshGridView.MouseLeave,
        CMDPIC_SelectSimilar.MouseLeave
        Dim ctrl As Control = CType(sender, Control)
        If ctrl.BackColor <> pBackColorPrev Then ctrl.BackColor = pBackColorPrev
    End Sub

    ''' <summary>
    ''' Turns the values shared by all selected list rows into filter entries, applies the filter
    ''' and then selects every remaining row in the list and in the drawing.
    ''' </summary>
    Private Sub CMDPIC_SelectSimilar_Click(sender As Object, e As EventArgs) Handles CMDPIC_SelectSimilar.Click
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        If DGV_SelectedObjects.SelectedRows IsNot Nothing AndAlso DGV_SelectedObjects.SelectedRows.Count > 0 Then
            For Each col As DataGridViewColumn In DGV_SelectedObjects.Columns
                ' For each data column, the first selected row sets the candidate value and any
                ' differing row clears it; e.g. values "A","A" give filter "A", values "A","B"
                ' give no filter for that column.
                If col.Name <> DGVColName_OPObjInstance Then
                    Dim FilterPatternCandidate As String = ""
                    Dim RowNr As Integer = -1
                    For Each row As DataGridViewRow In DGV_SelectedObjects.SelectedRows
                        Dim ValueCurrent As Object = row.Cells(col.Name).Value
                        ' A missing value in the first row leaves the candidate empty while RowNr
                        ' still advances, so any later value then counts as different and the
                        ' column stays unfiltered.
                        If ValueCurrent IsNot Nothing Then
                            Dim StringCurrent As String = ValueCurrent.ToString
                            If RowNr = -1 Then
                                FilterPatternCandidate = StringCurrent
                            Else
                                If FilterPatternCandidate <> StringCurrent Then
                                    FilterPatternCandidate = ""
                                    Exit For
                                End If
                            End If
                        End If
                        RowNr += 1
                    Next
                    ' Only columns where all rows agree write a value; existing filter entries in
                    ' other columns stay as they are.
                    If FilterPatternCandidate <> "" Then
                        DGV_SelectedObjects_FILTER.Rows(0).Cells(col.Name).Value = FilterPatternCandidate
                    End If
                End If
            Next

            DGVUpdateFilter(TORTERIOMessaging.MsgTypes.ErrorSimple)

            ' SelectAll selects every row still shown after filtering, and these become the
            ' drawing selection.
            DGV_SelectedObjects.SelectAll()
            selectObjectsInDrawingFromSelectionInGrid()
        Else
            TORTERIOMessaging.MessageAdd("No data in Property-Window to select anything identical, function cancelled.", "TORTERIO.UC_ObjectProperties.CMDPIC_SelectSimilar_Click", Nothing)
        End If

        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID Then TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)
    End Sub

    ''' <summary>
    ''' Removes the data of the selected module type from the entities the user picks; picking is
    ''' limited to entities carrying the group's EED application name.
    ''' </summary>
    Private Sub CMDPIC_DeleteFromGeomObject_Click(sender As Object, e As EventArgs) Handles CMDPIC_DeleteFromGeomObject.Click
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        Dim AcadDoc As Bricscad.ApplicationServices.Document = Nothing
        Dim AcadDocLock As Bricscad.ApplicationServices.DocumentLock = Nothing
        Dim AcadDBTrans As Teigha.DatabaseServices.Transaction = Nothing
        Try
            If Not COMB_OPtype.SelectedIndex < 0 Then
                ' SelectedIndex is checked first, so the item here always exists and is a
                ' DictionaryEntry.
                Dim OPModuleTypeSelected As OPModules.OPModuleItem = CType(COMB_OPtype.Items(COMB_OPtype.SelectedIndex), DictionaryEntry).Value

                TORTERIOAcadConn.TORTERIOAcConn.AcSetFocus()
                AcadDoc = TORTERIOAcadConn.TORTERIOAcConn.AcadDocument_Current

                AcadDocLock = AcadDoc.LockDocument()
                AcadDoc.Editor.SetImpliedSelection(New Teigha.DatabaseServices.ObjectId() {})
                Dim SelSet As Bricscad.EditorInput.SelectionSet = TORTERIOAcTools.getSelectionSet_ByEEDAppName(AcadDoc.Editor, OPModules.OPModuleItem.EEDAppNameGroup, True, "Select Object(s): ")

                If SelSet IsNot Nothing AndAlso SelSet.Count > 0 Then
                    AcadDBTrans = AcadDoc.Database.TransactionManager.StartTransaction()
                    Dim RemoveCounterOK As Integer = 0
                    Dim RemoveCounterFailed As Integer = 0
                    For Each ObjID As Teigha.DatabaseServices.ObjectId In SelSet.GetObjectIds
                        ' Entities whose data belongs to another module type return Nothing and
                        ' are left untouched.
                        Dim OPTestObj As ObjectPropertiesBase = ObjectPropertiesBase.getDataFromObject(ObjID, AcadDBTrans, OPModuleTypeSelected)
                        If OPTestObj IsNot Nothing Then
                            If OPTestObj.removeDataFromObject(AcadDBTrans) Then
                                RemoveCounterOK = RemoveCounterOK + 1
                            Else
                                RemoveCounterFailed = RemoveCounterFailed + 1
                            End If
                        End If
                    Next
                    ' Commits only when at least one removal succeeded; otherwise disposing the
                    ' transaction discards everything.
                    If RemoveCounterOK > 0 Then AcadDBTrans.Commit()
                Else
                    TORTERIOMessaging.MessageAdd("No Objects selected.", "TORTERIO.UC_ObjectProperties.CMDPIC_DeleteFromGeomObject_Click", Nothing, TORTERIOMessaging.MsgTypes.ErrorSimple)
                End If
            Else
                TORTERIOMessaging.MessageAdd("No Object-Type selected, so it's unknown which type of info's have to be removed from the entity, function cancelled.", "TORTERIO.UC_ObjectProperties.CMDPIC_DeleteFromGeomObject_Click", Nothing)
            End If
        Catch ex As Exception
            TORTERIOMessaging.MessageAdd("Unknown error occured removing properties from entity/entities", "TORTERIO.UC_ObjectProperties.CMDPIC_DeleteFromGeomObject_Click", ex)
        Finally
            If AcadDBTrans IsNot Nothing Then AcadDBTrans.Dispose() : AcadDBTrans = Nothing
            If AcadDocLock IsNot Nothing Then AcadDocLock.Dispose() : AcadDocLock = Nothing
            DGVFill(True)
        End Try

        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID Then TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)
        TORTERIOAcadConn.TORTERIOAcConn.AcSendCommandPrompt()
    End Sub

    ''' <summary>
    ''' Rebinds the numbered user-function buttons, the label settings and the list to the newly
    ''' chosen module type, and stores the chosen index in OPModules.OPTypeLastSelectedIndex.
    ''' </summary>
    Private Sub COMB_OPtype_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMB_OPtype.SelectedIndexChanged
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        'Alle Ressourcen dürfen NICHT disposed werden, da sonst die UC nicht wieder verwendbar sind!
        For Each ctrl As Control In PAN_Buttons.Controls
            ' Every button is first reset, so buttons not used by the new type end up empty and
            ' disabled.
            If TypeOf ctrl Is System.Windows.Forms.PictureBox AndAlso ctrl.Name.StartsWith(pControlName_UserDefFunc_Prefix) Then
                UserDefFunc_remove(DirectCast(ctrl, PictureBox))
            End If
        Next

        ' With no item selected, CType yields an empty DictionaryEntry whose Value is Nothing, so
        ' OP_ModuleItem is Nothing instead of raising an error.
        Dim OP_ModuleItem As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)
        If OP_ModuleItem IsNot Nothing AndAlso OP_ModuleItem.OPUserDefFunctions IsNot Nothing Then
            Dim i As Integer = 0
            For Each UsrDefFunc As OPModules.OPFlexModuleItem In OP_ModuleItem.OPUserDefFunctions.Values
                i += 1
                ' Functions are bound in dictionary order to CMDPIC_UserDef01, 02 and so on; a
                ' function whose numbered name has no control in the panel is reported and
                ' skipped.
                Dim ctrlName As String = pControlName_UserDefFunc_Prefix & Format(i, "00")
                Dim ctrl As Control = PAN_Buttons.Controls(ctrlName)
                If ctrl IsNot Nothing Then
                    ' The function sets up the PictureBox itself and returns the text used for its
                    ' tooltip.
                    Dim UsrDefFunc_Description As String = UsrDefFunc.assignToPicBox(DirectCast(ctrl, PictureBox))
                    TT_Main.SetToolTip(ctrl, UsrDefFunc_Description)
                Else
                    TORTERIOMessaging.MessageAdd("Control not found for UserDefFunction: '" & ctrlName & "'", "UC_ObjectProperties.COMB_OPtype_SelectedIndexChanged", Nothing)
                End If
            Next
        End If

        LabelsInitialize()
        ' The current type and the list change only for a real module; an empty selection keeps
        ' the previous type and list.
        If OP_ModuleItem IsNot Nothing Then
            pOPModuleTypeCurrent = OP_ModuleItem
            DGVFill(False)
        End If

        OPModules.OPTypeLastSelectedIndex = COMB_OPtype.SelectedIndex

        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID Then TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)
    End Sub

    ''' <summary>
    ''' Clearing the Tag is what makes the click and hover handlers ignore the button; the image and
    ''' tooltip are cleared and the button disabled so it also looks unused.
    ''' </summary>
    Private Sub UserDefFunc_remove(ByRef Control As Windows.Forms.PictureBox)
        If Control.Tag IsNot Nothing Then Control.Tag = Nothing
        If Control.Image IsNot Nothing Then Control.Image = Nothing
        If Control.Enabled Then Control.Enabled = False
        TT_Main.SetToolTip(Control, "")
    End Sub

    ''' <summary>
    ''' Fills the label-block combo with "&lt;automatic&gt;" followed by the module's block names,
    ''' selects the module's stored name ignoring case, and shows its layer, scale factor and
    ''' rotation.
    ''' </summary>
    Friend Sub LabelsInitialize()
        COMB_OPLabelBlockName.Items.Clear()
        COMB_OPLabelBlockName.Items.Add("<automatic>")
        Dim OPTypeCurrent As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)
        If OPTypeCurrent IsNot Nothing Then
            If OPTypeCurrent.OPModule_LabelBlockNames IsNot Nothing Then COMB_OPLabelBlockName.Items.AddRange(OPTypeCurrent.OPModule_LabelBlockNames.ToArray())
            For i As Integer = 0 To COMB_OPLabelBlockName.Items.Count - 1

                ' Selecting an index raises COMB_OPLabelBlockName_SelectedIndexChanged, which
                ' writes the selected text back to the module's block name.
                If COMB_OPLabelBlockName.Items(i).ToString.ToUpper = OPTypeCurrent.OPModule_LabelBlockName.ToUpper Then
                    COMB_OPLabelBlockName.SelectedIndex = i
                    Exit For
                End If
            Next
            ' Falls back to the first entry, "<automatic>", when the stored name is not in the
            ' list.
            If COMB_OPLabelBlockName.SelectedIndex < 0 AndAlso COMB_OPLabelBlockName.Items.Count > 0 Then COMB_OPLabelBlockName.SelectedIndex = 0

            TXT_OPLabelLayerName.Text = OPTypeCurrent.OPModule_LabelBlockLayer.Trim
            ' A stored scale factor of zero or below is shown as 1.
            If OPTypeCurrent.OPModule_LabelBlockScaleFactor > 0.0 Then
                TXT_OPLabelScalefactor.Text = OPTypeCurrent.OPModule_LabelBlockScaleFactor.ToString
            Else
                TXT_OPLabelScalefactor.Text = 1.0.ToString
            End If
            TXT_OPLabelRot90.Text = OPTypeCurrent.OPModule_LabelBlockRot90.ToString

        Else
            TXT_OPLabelLayerName.Text = ""
            TXT_OPLabelScalefactor.Text = 1.0.ToString
            TXT_OPLabelRot90.Text = 0.0.ToString
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick entities carrying data of the current module type one after another and
    ''' inserts a label block at each pick point, until the pick is cancelled or no block can be
    ''' inserted.
    ''' </summary>
    Private Sub CMDPIC_InsertLabelBlock_Click(sender As Object, e As EventArgs) Handles CMDPIC_InsertLabelBlock.Click
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        Dim AcadDoc As Bricscad.ApplicationServices.Document = Nothing
        Dim AcadDocLock As Bricscad.ApplicationServices.DocumentLock = Nothing
        Dim AcadDBTrans As Teigha.DatabaseServices.Transaction = Nothing

        Try
            Dim OPTypeCurrent As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)

            If OPTypeCurrent IsNot Nothing Then
                AcadDoc = TORTERIOAcConn.AcadDocument_Current

                Dim PromptEntityResult As Bricscad.EditorInput.PromptEntityResult = Nothing
                Dim LoopAgain As Boolean = True
                While LoopAgain
                    ' The helper rejects entities without data of this type, reporting the given
                    ' text; a cancelled pick returns Nothing and ends the loop.
                    PromptEntityResult = OPCADTools.OPSelectSingle_OPModule(AcadDoc.Editor, OPTypeCurrent, "Select Object: ", "Selected Object does not hold TORTERIO-ObjectProperty-Data of type " & OPTypeCurrent.OPModule_DisplayName & "!", TORTERIOMessaging.MsgTypes.ErrorSimple)

                    If PromptEntityResult IsNot Nothing Then

                        ' Lock and transaction are created on the first successful pick and then
                        ' shared by every later insert, so all labels are committed together at
                        ' the end.
                        If AcadDocLock Is Nothing Then AcadDocLock = AcadDoc.LockDocument()
                        If AcadDBTrans Is Nothing Then AcadDBTrans = AcadDoc.Database.TransactionManager.StartTransaction()

                        Dim OPDataFromOBJ As ObjectPropertiesBase = ObjectPropertiesBase.getDataFromObject(PromptEntityResult.ObjectId, AcadDBTrans, OPTypeCurrent)
                        Dim BlockRef As Teigha.DatabaseServices.BlockReference = OPCADTools.insertLabelBlockBase(AcadDoc, AcadDBTrans, OPDataFromOBJ, PromptEntityResult.PickedPoint)
                        If BlockRef IsNot Nothing Then

                            ' The basic data and then the detail data are written to the block; if
                            ' either fails the new block is erased inside the transaction and the
                            ' loop goes on with the next pick.
                            If OPDataFromOBJ.saveDataBasicsToLabel(AcadDBTrans, BlockRef.ObjectId) Then
                                If OPDataFromOBJ.saveDataDetailsToLabel(AcadDBTrans, BlockRef.ObjectId) Then
                                Else
                                    TORTERIOMessaging.MessageAdd("TORTERIO-ObjectProperty info could not be saved to Attributes (of Label-Object)!", "UC_ObjectProperties.CMDPIC_InsertLabelBlock_Click", Nothing)
                                    BlockRef.Erase()
                                End If
                            Else
                                TORTERIOMessaging.MessageAdd("TORTERIO-ObjectProperty info could not be saved to Label-Object!", "UC_ObjectProperties.CMDPIC_InsertLabelBlock_Click", Nothing)
                                BlockRef.Erase()
                            End If
                        Else
                            LoopAgain = False
                        End If
                    Else
                        LoopAgain = False
                    End If
                End While
                ' An exception skips this commit, so every label inserted during the loop is
                ' discarded when the transaction is disposed.
                If AcadDBTrans IsNot Nothing Then AcadDBTrans.Commit()
            Else
                TORTERIOMessaging.MessageAdd("No Module selected in TORTERIO-ObjectProperty Palette, function cancelled!", "UC_ObjectProperties.CMDPIC_InsertLabelBlock_Click", Nothing)
            End If
        Catch ex As Exception
            TORTERIOMessaging.MessageAdd("Unknown error inserting label-blocks, function cancelled!", "UC_ObjectProperties.CMDPIC_InsertLabelBlock_Click", ex)
        Finally
            If AcadDBTrans IsNot Nothing Then AcadDBTrans.Dispose() : AcadDBTrans = Nothing
            If AcadDocLock IsNot Nothing Then AcadDocLock.Dispose() : AcadDocLock = Nothing
        End Try
        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID Then TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)
    End Sub

    ''' <summary>
    ''' Allows only digits, backspace and at most one decimal separator, either "." or ","; every
    ''' other key is swallowed by setting Handled.
    ''' </summary>
    Private Sub TXT_OPLabelScalefactor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
        TXT_OPLabelScalefactor.KeyPress,
        TXT_OPLabelRot90.KeyPress
        If ("01234567890" & Chr(Keys.Back)).Contains(e.KeyChar) Then
            'OK, nix weiter machen, wird akzeptiert, Rest ist IGNORIERT/gelöscht!)
        Else
            If e.KeyChar = "." OrElse e.KeyChar = "," Then
                Dim myTextbox As TextBox = sender
                Dim myCurrentText As String = myTextbox.Text
                ' A second separator is rejected whichever character the first one was, e.g. "1,5"
                ' blocks a following ".".
                If myCurrentText.Contains(",") OrElse myCurrentText.Contains(".") Then
                    'nur ein Komma als Trenner!, Abfang
                    e.Handled = True
                End If
            Else
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub PIC_LabelDetailShowHide_Click(sender As Object, e As EventArgs) Handles PIC_LabelDetailShowHide.Click
        ' Toggles the label-details panel: if it is taller than the header label plus 10 pixels it
        ' shrinks to the header, otherwise it grows to just below the rotation box.
        If PAN_LabelDetails.Height > LAB_LabelDetails.Top + LAB_LabelDetails.Height + 10 Then
            PAN_LabelDetails.Height = LAB_LabelDetails.Top + LAB_LabelDetails.Height
            PIC_LabelDetailShowHide.Image = My.Resources.Resources.CircleArrowUp_ISHC_16x16
        Else
            PAN_LabelDetails.Height = TXT_OPLabelRot90.Top + TXT_OPLabelRot90.Height + 6
            PIC_LabelDetailShowHide.Image = My.Resources.Resources.CircleArrowDown_ISHC_16x16
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen label block name on the current module as soon as the selection changes.
    ''' </summary>
    Private Sub COMB_OPLabelBlockName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMB_OPLabelBlockName.SelectedIndexChanged
        If COMB_OPLabelBlockName.SelectedItem IsNot Nothing Then
            Dim OPTypeCurrent As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)
            If OPTypeCurrent IsNot Nothing Then
                OPTypeCurrent.OPModule_LabelBlockName = COMB_OPLabelBlockName.Text.Trim
            End If
        End If
    End Sub

    ''' <summary>
    ''' The layer name is written back on every keystroke, trimmed.
    ''' </summary>
    Private Sub TXT_OPLabelLayerName_TextChanged(sender As Object, e As EventArgs) Handles TXT_OPLabelLayerName.TextChanged
        If COMB_OPLabelBlockName.SelectedItem IsNot Nothing Then
            Dim OPTypeCurrent As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)
            If OPTypeCurrent IsNot Nothing Then
                OPTypeCurrent.OPModule_LabelBlockLayer = TXT_OPLabelLayerName.Text.Trim
            End If
        End If
    End Sub

    ''' <summary>
    ''' Written only when the box loses focus; the comma is replaced because Val reads only "." as a
    ''' decimal point, so "1,5" becomes 1.5, and Val stops at the first character it cannot read.
    ''' </summary>
    Private Sub TXT_OPLabelScalefactor_LostFocus(sender As Object, e As EventArgs) Handles TXT_OPLabelScalefactor.LostFocus
        If COMB_OPLabelBlockName.SelectedItem IsNot Nothing Then
            Dim OPTypeCurrent As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)
            If OPTypeCurrent IsNot Nothing Then
                OPTypeCurrent.OPModule_LabelBlockScaleFactor = Val(TXT_OPLabelScalefactor.Text.Replace(",", "."))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rotation is written on every keystroke using the same comma handling; an empty box gives 0.
    ''' </summary>
    Private Sub TXT_OPLabelRot90_TextChanged(sender As Object, e As EventArgs) Handles TXT_OPLabelRot90.TextChanged
        If COMB_OPLabelBlockName.SelectedItem IsNot Nothing Then
            Dim OPTypeCurrent As OPModules.OPModuleItem = TryCast(CType(COMB_OPtype.SelectedItem, DictionaryEntry).Value, OPModules.OPModuleItem)
            If OPTypeCurrent IsNot Nothing Then
                OPTypeCurrent.OPModule_LabelBlockRot90 = Val(TXT_OPLabelRot90.Text.Replace(",", "."))
            End If
        End If

    End Sub
#End Region

#Region "DataGrid"
#Region "Standard-Functions"
    ''' <summary>
    ''' Zooms to the combined extents of the objects currently selected in the drawing; the list
    ''' must have a selection, but the extents are taken from the drawing's implied selection, which
    ''' row clicks keep in step with the list.
    ''' </summary>
    Private Sub CMDPIC_ZoomToObject_Click(sender As Object, e As EventArgs) Handles CMDPIC_ZoomToObject.Click
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        If DGV_SelectedObjects.RowCount > 0 AndAlso DGV_SelectedObjects.SelectedCells.Count > 0 Then
            Dim acTrans As Teigha.DatabaseServices.Transaction = Nothing
            Try
                ' An open/close transaction is used because the entities are only read here and
                ' nothing is committed.
                acTrans = TORTERIOAcConn.AcadDocDatabase_Current.TransactionManager.StartOpenCloseTransaction()

                Dim ObjExtents3d As New Teigha.DatabaseServices.Extents3d
                Dim ObjExtents3dIsSet As Boolean = False
                Dim myPtMin As Teigha.Geometry.Point3d
                Dim myPtMax As Teigha.Geometry.Point3d

                Dim AcadDocEditor As Bricscad.EditorInput.Editor = TORTERIOAcConn.AcadDocEditor_Current
                Dim SelSetIs As Bricscad.EditorInput.PromptSelectionResult = AcadDocEditor.SelectImplied()
                If SelSetIs IsNot Nothing AndAlso SelSetIs.Status = Bricscad.EditorInput.PromptStatus.OK AndAlso SelSetIs.Value.Count > 0 Then
                    For Each acObjID As Teigha.DatabaseServices.ObjectId In SelSetIs.Value.GetObjectIds
                        Dim acEnt As Teigha.DatabaseServices.Entity = acTrans.GetObject(acObjID, Teigha.DatabaseServices.OpenMode.ForRead)
                        ' Objects whose extents cannot be determined are left out; the first
                        ' usable object starts the box and later ones widen it.
                        If TORTERIOAcTools.getObjectExtents(acEnt, myPtMin, myPtMax) Then
                            If Not ObjExtents3dIsSet Then
                                ObjExtents3d = New Teigha.DatabaseServices.Extents3d(myPtMin, myPtMax)
                                ObjExtents3dIsSet = True
                            Else
                                ObjExtents3d.AddPoint(myPtMin)
                                ObjExtents3d.AddPoint(myPtMax)
                            End If
                        End If
                    Next

                End If
                If ObjExtents3dIsSet Then
                    Dim myView = New Teigha.DatabaseServices.ViewTableRecord
                    ' The view is centred on the box and sized to it in X and Y; e.g. min (0,0)
                    ' and max (10,4) give centre (5,2), width 10 and height 4.
                    myView.CenterPoint = New Teigha.Geometry.Point2d((ObjExtents3d.MinPoint.X + ObjExtents3d.MaxPoint.X) / 2.0, (ObjExtents3d.MinPoint.Y + ObjExtents3d.MaxPoint.Y) / 2.0)
                    myView.Height = ObjExtents3d.MaxPoint.Y - ObjExtents3d.MinPoint.Y
                    myView.Width = ObjExtents3d.MaxPoint.X - ObjExtents3d.MinPoint.X
                    TORTERIOAcConn.AcadDocEditor_Current.SetCurrentView(myView)
                Else
                    TORTERIOMessaging.MessageAdd("Error getting object-extents.", "TORTERIO.F_OPTable.CMDPIC_ZoomToObject_Click", Nothing)
                End If

            Catch ex As Exception
                TORTERIOMessaging.MessageAdd("Unknown error zooming to selected objects.", "TORTERIO.F_OPTable.CMDPIC_ZoomToObject_Click", ex)
            Finally
                If acTrans IsNot Nothing Then acTrans.Dispose() : acTrans = Nothing
            End Try
        Else
            TORTERIOMessaging.MessageAdd("No cell/row selected.", "TORTERIO.F_OPTable.CMDPIC_ZoomToObject_Click", Nothing)
        End If

        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID Then TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)

    End Sub

    ''' <summary>
    ''' Rebuilds the list from the drawing on demand.
    ''' </summary>
    Private Sub CMDPIC_RefreshGridView_Click(sender As Object, e As EventArgs) Handles CMDPIC_RefreshGridView.Click
        DGVFill(True)
    End Sub
#End Region

#Region "DataGrid Own Functions"
    ''' <summary>
    ''' Collects all drawing entities of pOPModuleTypeCurrent and loads them into the list,
    ''' returning the number of rows; with no current type or no entities found the list is cleared
    ''' and 0 is returned.
    ''' </summary>
    Public Function DGVFill(ByVal UpdateOnly As Boolean) As Integer
        'Hole alle Objekte im Drawing, die vom aktuellen "Typ" sind
        '  Datastrukturen checken und dann Objekte in die Liste aufnehmen.
        Dim retInt As Integer = 0
        Dim OPObjs As Teigha.DatabaseServices.ObjectIdCollection = Nothing

        If pOPModuleTypeCurrent IsNot Nothing Then
            Dim ParentMsgType As TORTERIOMessaging.MsgTypes = TORTERIOMessaging.MsgTypes.ErrorSimple
            If isLoading Then
                ParentMsgType = TORTERIOMessaging.MsgTypes.ErrorSimple
            End If
            ' The search runs over the whole drawing without prompting, which the False and the
            ' empty prompt text pass to the helper.
            OPObjs = OPCADTools.OPSelection_OPModule_Geom(TORTERIOAcConn.AcadDocEditor_Current,
                                                          pOPModuleTypeCurrent, False, "",
                                                          ParentMsgType)

            If OPObjs IsNot Nothing Then
                Dim ObjsFailed As New Teigha.DatabaseServices.ObjectIdCollection

                retInt = DGVFill(OPObjs, pOPModuleTypeCurrent, ObjsFailed)

                ' Entities whose data could not be read become the drawing's implied selection and
                ' are counted on the command line, but only when at least one entity was loaded.
                If retInt > 0 Then
                    If ObjsFailed.Count > 0 Then
                        Dim IDsFailed(ObjsFailed.Count - 1) As Teigha.DatabaseServices.ObjectId
                        ObjsFailed.CopyTo(IDsFailed, 0)
                        If AcadDoc IsNot Nothing Then AcadDoc.Editor.SetImpliedSelection(IDsFailed)
                        TORTERIOAcConn.AcSendMessage("TORTERIO_ObjectProperties: " & ObjsFailed.Count.ToString & " have structure errors", True)
                    End If
                End If
                If ObjsFailed IsNot Nothing Then ObjsFailed = Nothing
            Else
                DGVClear()

            End If
        Else
            DGVClear()
        End If
        Return retInt
    End Function

    ''' <summary>
    ''' Clears the list, reads each valid, non-erased entity's data inside one transaction and binds
    ''' a DataTable built from the results; entities without readable data are reported and added to
    ''' RetObjIDsFailed.
    ''' </summary>
    Private Function DGVFill(ByRef ObjIDs As Teigha.DatabaseServices.ObjectIdCollection, ByRef OPModuleItem As OPModules.OPModuleItem, ByRef RetObjIDsFailed As Teigha.DatabaseServices.ObjectIdCollection) As Integer
        Dim RetVal As Integer = 0
        Dim DTStart As DateTime = Now
        DGVClear()
        Dim DTEnd As DateTime = Nothing
        Dim DTt1 As DateTime = Now

        Debug.Print("1: " & (DTt1 - DTStart).Milliseconds)

        If ObjIDs IsNot Nothing AndAlso ObjIDs.Count > 0 Then

            Dim acTrans As Teigha.DatabaseServices.Transaction = Nothing
            Try

                Dim myDataTable As System.Data.DataTable = Nothing
                Dim ObjID As Teigha.DatabaseServices.ObjectId = ObjIDs(0)
                ' The transaction is opened on the database of the first ID, so all IDs are
                ' expected to belong to the same drawing.
                acTrans = ObjID.Database.TransactionManager.StartTransaction()
                For Each ObjectID As Teigha.DatabaseServices.ObjectId In ObjIDs
                    If ObjectID.IsValid AndAlso Not ObjectID.IsErased Then
                        Dim mOPObjekt As ObjectPropertiesBase = ObjectPropertiesBase.getDataFromObject(ObjectID, acTrans, OPModuleItem)
                        If mOPObjekt IsNot Nothing Then
                            ' The table layout comes from the runtime type of the first entity
                            ' that was read, and every later row is added against that layout.
                            If myDataTable Is Nothing Then myDataTable = classDefToDatatableDef(mOPObjekt.GetType)
                            myDataTable.Rows.Add(classInstanceToDatatableRow(myDataTable, mOPObjekt))
                            RetVal += 1
                        Else
                            ' The message embeds a command-line expression built from the entity
                            ' handle in hex, which zooms to the entity and selects it when pasted.
                            TORTERIOMessaging.MessageAdd("Data with old structure was copied from other drawings, please " &
                                                    "correct that objects." & vbCrLf &
                                                    "This issue should not appear in newer versions of TORTERIO_ObjectProperties." & vbCrLf &
                                                    "(progn (command ""_ZOOM"" ""_OBJECT"" (handent """ & Hex(ObjectID.Handle.Value) & """) """")(sssetfirst (setq a (ssadd (handent """ & Hex(ObjectID.Handle.Value) & """))) a))",
                                                    "UC_ObjectProperties.DGVFill", Nothing, TORTERIOMessaging.MsgTypes.Message, False)
                            If RetObjIDsFailed IsNot Nothing Then RetObjIDsFailed.Add(ObjectID)
                        End If
                    End If
                Next

                Dim DTt2 As DateTime = Now
                Debug.Print("2: " & (DTt2 - DTt1).Milliseconds)
                ' If no entity could be read the table stays Nothing, leaving the list empty.
                DGV_SelectedObjects.DataSource = myDataTable
                DTEnd = Now
                Debug.Print("3: " & (DTEnd - DTt2).Milliseconds)

            Catch ex As Exception
                TORTERIOMessaging.MessageAdd("Error reading object data", "UC_ObjectProperties.DGVFill", ex)
            Finally
                If acTrans IsNot Nothing Then acTrans.Dispose() : acTrans = Nothing
            End Try
        End If
        Dim DTFinished As DateTime = Now
        Debug.Print("3: " & (DTFinished - DTEnd).Milliseconds)
        Return RetVal
    End Function

    ''' <summary>
    ''' Copies fresh property values from the given datasets into the matching DataTable rows,
    ''' matched by ObjectID through the instance column, so the list reflects edits without a full
    ''' reload.
    ''' </summary>
    Private Function DGVUpdateCellValues(ByRef OPObj As Object()) As Integer
        Dim RetVal As Integer = 0

        If OPObj IsNot Nothing AndAlso OPObj.Count > 0 AndAlso DGV_SelectedObjects.DataSource IsNot Nothing Then
            Dim myDatatable As System.Data.DataTable = DGV_SelectedObjects.DataSource
            For Each dataRow As System.Data.DataRow In myDatatable.Rows
                For Each OPObjItem As ObjectPropertiesBase In OPObj
                    If CType(dataRow(DGVColName_OPObjInstance), ObjectPropertiesBase).ObjectID = OPObjItem.ObjectID Then
                        For Each myDataGridViewColumn As DataGridViewColumn In DGV_SelectedObjects.Columns
                            If myDataGridViewColumn.Name <> DGVColName_OPObjInstance Then
                                ' Each column's DataPropertyName is the property name, since the
                                ' DataTable columns were created from those properties; a Nothing
                                ' value keeps the old cell content.
                                Dim OPValue As Object = OPObjItem.GetType.GetProperty(myDataGridViewColumn.DataPropertyName).GetValue(OPObjItem)
                                If OPValue IsNot Nothing Then dataRow(myDataGridViewColumn.Name) = OPValue
                            End If
                        Next
                    End If
                Next
            Next
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Builds a DataView row filter from the filter row and applies it; returns False when any
    ''' message was raised, including a filter the DataView rejects.
    ''' </summary>
    Private Function DGVUpdateFilter(ByVal MsgType As TORTERIOMessaging.MsgTypes) As Boolean
        Dim myMsgsIDLastStart As Long = TORTERIOMessaging.MessagesLastID()

        Dim RetVal As Boolean = True
        Dim FilterPattern As String = ""

        For Each col As DataGridViewColumn In DGV_SelectedObjects_FILTER.Columns
            Dim tmp As Object = DGV_SelectedObjects_FILTER.Rows(0).Cells(col.Name).Value
            If tmp IsNot Nothing AndAlso tmp.ToString.Trim <> "" Then
                Dim str As String = tmp.ToString.Trim
                ' "a...c" is a prefix range: in column Name it becomes SUBSTRING(Name, 1, 1) >=
                ' 'a' AND SUBSTRING(Name,1,1) <= 'c', each bound compared with as many leading
                ' characters as it has.
                If str.Contains("...") Then
                    Dim strArray As String() = Split(str, "...")
                    If strArray.GetLength(0) = 2 Then
                        Dim str0 As String = strArray(0).Trim()
                        Dim str1 As String = strArray(1).Trim()
                        FilterPattern = FilterPattern & " SUBSTRING(" & col.Name & ", 1, " & str0.Length & ") >= '" & str0.Replace("'", "''") &
                                        "' AND SUBSTRING(" & col.Name & "," & "1," & str1.Length & ") <= '" & str1.Replace("'", "''") & "' "
                    Else
                        ' More than one "..." stops the scan; the conditions built for earlier
                        ' columns are still applied.
                        TORTERIOMessaging.MessageAdd("Error in Filterdefinition " & col.Name & ": " & str & " contains more than one '...'", "TORTERIO.UC_ObjectProperties.DGVUpdateFilter", MsgType)
                        Exit For
                    End If
                ElseIf str.Contains("*") OrElse str.Contains("?") Then
                    FilterPattern = FilterPattern & " " & col.Name & " LIKE '" & str.Replace("'", "''") & "'"
                Else
                    FilterPattern = FilterPattern & " " & col.Name & " = '" & str.Replace("'", "''") & "'"
                End If

                If Not FilterPattern.Trim.EndsWith(" AND") Then FilterPattern = FilterPattern & " AND "

            End If
        Next

        FilterPattern = FilterPattern.Trim
        ' Removes the trailing AND; e.g. X = 'a' and Y = 'b*' end up as "X = 'a' AND  Y LIKE
        ' 'b*'".
        If FilterPattern.EndsWith("AND") Then FilterPattern = Strings.Left(FilterPattern, FilterPattern.Length - 3)

        Dim mydataTable As System.Data.DataTable = DGV_SelectedObjects.DataSource
        Try
            mydataTable.DefaultView.RowFilter = FilterPattern
        Catch ex As Exception
            ' A value that cannot be compared with the column's type, such as text in a numeric
            ' column, is reported like any other filter error.
            TORTERIOMessaging.MessageAdd("Error in Filterdefinition: " & ex.Message, "TORTERIO.UC_ObjectProperties.DGVUpdateFilter", ex, MsgType)
        End Try
        ' Rows hidden by the filter lose their selection, so the list highlight is recomputed.
        DGVSelectedObjectsUpdate()

        If myMsgsIDLastStart < TORTERIOMessaging.MessagesLastID Then
            TORTERIOMessaging.MessagesShow(myMsgsIDLastStart)

            RetVal = False
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Unbinding the data source removes the generated columns, which through ColumnRemoved also
    ''' empties the filter grid.
    ''' </summary>
    Private Sub DGVClear()
        DGV_SelectedObjects.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Builds the table layout from the public instance properties declared on the type itself, not
    ''' inherited ones, that carry Browsable(True), and adds the instance column last.
    ''' </summary>
    Private Function classDefToDatatableDef(ByRef SourceType As Type) As System.Data.DataTable
        Dim DT As New System.Data.DataTable

        Dim DefPropInfo As System.Reflection.PropertyInfo() = SourceType.GetProperties _
            (System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Public)
        For Each myDefProp As System.Reflection.PropertyInfo In DefPropInfo
            If isPropBrowsable(myDefProp) Then
                ' DataColumn cannot take Nullable types, so a property of type Integer? gets an
                ' Integer column and missing values are stored as DBNull.
                If System.Nullable.GetUnderlyingType(myDefProp.PropertyType) IsNot Nothing Then
                    DT.Columns.Add(New System.Data.DataColumn(myDefProp.Name, System.Nullable.GetUnderlyingType(myDefProp.PropertyType)))
                Else
                    DT.Columns.Add(New System.Data.DataColumn(myDefProp.Name, myDefProp.PropertyType))
                End If
            End If
        Next
        'InstanceObject
        DT.Columns.Add(New System.Data.DataColumn(DGVColName_OPObjInstance, SourceType))

        Return DT
    End Function

    ''' <summary>
    ''' Fills a row with the same property selection as classDefToDatatableDef so every value lands
    ''' in an existing column; Nothing becomes DBNull and the object itself goes into the instance
    ''' column.
    ''' </summary>
    Private Function classInstanceToDatatableRow(ByRef DT As System.Data.DataTable, ByRef SourceOBJ As Object) As System.Data.DataRow
        Dim DR As System.Data.DataRow = DT.NewRow()

        Dim myDefPropInfo As System.Reflection.PropertyInfo() = SourceOBJ.GetType.GetProperties _
            (System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
        For Each myDefProp As System.Reflection.PropertyInfo In myDefPropInfo
            If isPropBrowsable(myDefProp) Then
                Dim myObjectValue As Object = myDefProp.GetValue(SourceOBJ, Nothing)
                If myObjectValue IsNot Nothing Then
                    DR(myDefProp.Name) = myObjectValue
                Else
                    DR(myDefProp.Name) = DBNull.Value
                End If
            End If
        Next
        'InstanceObject
        DR(DGVColName_OPObjInstance) = SourceOBJ
        Return DR
    End Function

    ''' <summary>
    ''' Only an explicit Browsable attribute counts: a property without one returns False and so
    ''' gets no list column, even though the PropertyGrid would show it.
    ''' </summary>
    Private Function isPropBrowsable(ByRef PropDef As System.Reflection.PropertyInfo) As Boolean
        Dim foundBrowsable As Boolean = False

        Dim diesesAttribut As Object() = PropDef.GetCustomAttributes(GetType(System.ComponentModel.BrowsableAttribute), False)
        If diesesAttribut IsNot Nothing AndAlso diesesAttribut.GetLength(0) > 0 Then
            Dim BrowsableAttr As System.ComponentModel.BrowsableAttribute = diesesAttribut(0)
            foundBrowsable = BrowsableAttr.Browsable
        End If

        Return foundBrowsable

    End Function

    ''' <summary>
    ''' Highlights the list rows of the datasets shown in the PropertyGrid, matched by ObjectID, and
    ''' scrolls to the first one if none of them is already on screen.
    ''' </summary>
    Private Sub DGVSelectedObjectsUpdate()
        If DGV_SelectedObjects.RowCount > 0 Then
            DGV_SelectedObjects.SuspendLayout()

            ' The previous highlight is cleared first so only the current datasets stay selected.
            DGV_SelectedObjects.ClearSelection()

            Dim AnyInGridFound As System.Windows.Forms.DataGridViewRow = Nothing
            Dim DGVHasAnyVisibleObject As Boolean = False

            If PG_OPitem.SelectedObject IsNot Nothing Then
                For Each myOPObj As ObjectPropertiesBase In PG_OPitem.SelectedObjects
                    For Each myDGVRow As System.Windows.Forms.DataGridViewRow In DGV_SelectedObjects.Rows
                        ' Rows hidden by the filter are skipped, so a matching object that is
                        ' filtered out is not highlighted.
                        If myDGVRow.Visible Then
                            Dim myOPObjInDGV As ObjectPropertiesBase = myDGVRow.Cells(DGVColName_OPObjInstance).Value
                            If myOPObj.ObjectID = myOPObjInDGV.ObjectID Then
                                'behalte diese Zeile als identifiziertes Objekt für Scroll, Muss selektiert werden!
                                myDGVRow.Selected = True
                                If AnyInGridFound Is Nothing Then AnyInGridFound = myDGVRow
                                If myDGVRow.Displayed Then DGVHasAnyVisibleObject = True
                            End If
                        Else
                            Debug.Print("")
                        End If
                    Next
                Next

                If Not (DGVHasAnyVisibleObject) AndAlso Not AnyInGridFound Is Nothing Then
                    ' Scrolls only when no match is on screen, so the view does not jump while the
                    ' user works within visible rows.
                    DGV_SelectedObjects.FirstDisplayedScrollingRowIndex = AnyInGridFound.Index
                End If

            End If
            DGV_SelectedObjects.ResumeLayout()
        End If
    End Sub


    ''' <summary>
    ''' A click on a data row or cell copies the list selection to the drawing; header clicks come
    ''' with row index -1 and are ignored, and errors here are swallowed.
    ''' </summary>
    Private Sub DGV_SelectedObjects_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV_SelectedObjects.CellMouseClick
        Try
            If e.RowIndex = -1 Then
                'Click auf Column
            Else
                'Click auf Row oder Cell

                selectObjectsInDrawingFromSelectionInGrid()
            End If
        Catch ex As Exception
            'nix machen
        End Try
    End Sub

    ''' <summary>
    ''' Makes the selected list rows the drawing's implied selection; when the drawing raises
    ''' ImpliedSelectionChanged for this, selectionChanged loads the same objects into the
    ''' PropertyGrid.
    ''' </summary>
    Private Sub selectObjectsInDrawingFromSelectionInGrid()
        'Markierte Objekte in der Zeichnung auswählen.
        Dim ObjIDs(DGV_SelectedObjects.SelectedRows.Count - 1) As Teigha.DatabaseServices.ObjectId
        Dim i As Integer = 0
        For Each row As DataGridViewRow In DGV_SelectedObjects.SelectedRows
            ' Every row carries its dataset in the instance column, from which the entity's
            ' ObjectID is read.
            ObjIDs(i) = CType(row.Cells(DGVColName_OPObjInstance).Value, ObjectPropertiesBase).ObjectID
            i += 1
        Next

        pAcadDoc.Editor.SetImpliedSelection(ObjIDs)
        pAcadDoc.Editor.UpdateScreen()
    End Sub

    ''' <summary>
    ''' Mirrors each new list column into the filter grid so both stay aligned, and keeps exactly
    ''' one editable filter row once there are columns; DGVUpdateFilter and CMDPIC_ResetFilter read
    ''' that row as Rows(0).
    ''' </summary>
    Private Sub DGV_SelectedObjects_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles DGV_SelectedObjects.ColumnAdded
        If Not DGV_SelectedObjects_FILTER.Columns.Contains(e.Column.Name) Then
            Dim NewColumn As DataGridViewColumn = e.Column.Clone
            ' The cell template is assigned explicitly so the filter cells use the same cell kind
            ' as the list column.
            NewColumn.CellTemplate = e.Column.CellTemplate
            NewColumn.Name = e.Column.Name

            DGV_SelectedObjects_FILTER.Columns.Add(NewColumn)
        End If

        If DGV_SelectedObjects_FILTER.Columns.Count > 0 Then
            If DGV_SelectedObjects_FILTER.Rows.Count = 0 Then DGV_SelectedObjects_FILTER.Rows.Add()

        End If
    End Sub

    ''' <summary>
    ''' Drops the mirrored filter column and removes the filter row once no columns remain.
    ''' </summary>
    Private Sub DGV_SelectedObjects_ColumnRemoved(sender As Object, e As DataGridViewColumnEventArgs) Handles DGV_SelectedObjects.ColumnRemoved
        If DGV_SelectedObjects_FILTER.Columns.Contains(e.Column.Name) Then
            DGV_SelectedObjects_FILTER.Columns.Remove(e.Column.Name)
        End If

        If DGV_SelectedObjects_FILTER.Columns.Count = 0 Then
            DGV_SelectedObjects_FILTER.Rows.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Keeps filter cells directly above their list columns when a column is resized.
    ''' </summary>
    Private Sub DGV_SelectedObjects_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DGV_SelectedObjects.ColumnWidthChanged
        If DGV_SelectedObjects_FILTER.Columns.Contains(e.Column.Name) Then
            DGV_SelectedObjects_FILTER.Columns(e.Column.Name).Width = e.Column.Width
        End If
    End Sub

    ''' <summary>
    ''' Horizontal scrolling of the list is copied to the filter grid so the columns stay lined up.
    ''' </summary>
    Private Sub DGV_SelectedObjects_Scroll(sender As Object, e As ScrollEventArgs) Handles DGV_SelectedObjects.Scroll
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            DGV_SelectedObjects_FILTER.HorizontalScrollingOffset = DGV_SelectedObjects.HorizontalScrollingOffset
        End If
    End Sub

    ''' <summary>
    ''' Editing a filter cell reapplies the filter at once; problems are reported as plain messages
    ''' here, while the button paths use ErrorSimple.
    ''' </summary>
    Private Sub DGV_SelectedObjects_FILTER_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_SelectedObjects_FILTER.CellEndEdit
        DGVUpdateFilter(TORTERIOMessaging.MsgTypes.Message)
    End Sub

    ''' <summary>
    ''' Empties every filter cell and reapplies the filter only if at least one cell had content, so
    ''' an already clear filter causes no refresh.
    ''' </summary>
    Private Sub CMDPIC_ResetFilter_Click(sender As Object, e As EventArgs) Handles CMDPIC_ResetFilter.Click
        Dim FilterHasSettings As Boolean = False

        For Each col As DataGridViewColumn In DGV_SelectedObjects_FILTER.Columns
            Dim tmp As Object = DGV_SelectedObjects_FILTER.Rows(0).Cells(col.Name).Value
            If tmp IsNot Nothing AndAlso tmp.ToString.Trim <> "" Then
                DGV_SelectedObjects_FILTER.Rows(0).Cells(col.Name).Value = Nothing
                FilterHasSettings = True
            End If
        Next
        If FilterHasSettings Then
            DGVUpdateFilter(TORTERIOMessaging.MsgTypes.ErrorSimple)
        End If
    End Sub
#End Region
#End Region


End Class
