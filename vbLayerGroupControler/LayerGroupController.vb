Imports Acdb = Autodesk.AutoCAD.DatabaseServices
Imports Acgi = Autodesk.AutoCAD.Interop
Imports Acap = Autodesk.AutoCAD.ApplicationServices
Imports ACCo = Autodesk.AutoCAD.Interop.Common
Imports NormeVo
Imports ACGenSpace
Imports System.Windows.Forms
Imports System.Text.RegularExpressions


Class LayerGroupController

    ''' <summary>
    ''' The main dialog is created once with the class instance. For an instance command method
    ''' AutoCAD keeps one instance per document, so each run of LKK in the same drawing reuses this
    ''' form and every value the user last set on it. Only its list boxes are cleared and refilled
    ''' each run. A form shown with ShowDialog is hidden on close rather than disposed, which is why
    ''' it can be shown again.
    ''' </summary>
    Dim FLGC As New FormLayerGroupController
    ''' <summary>
    ''' Layout picker used only by FrzOrThawSelected. Both of its lists are emptied and refilled
    ''' before each showing.
    ''' </summary>
    Dim LLF As New LayerLayoutForm
    ''' <summary>
    ''' String report dialog. UseLgcForms shows it only when ShowString is on, so the user can read
    ''' the finished filter before it is used.
    ''' </summary>
    Dim FSR As New FormStringReport

    Dim Blkname As String
    Dim Obj As Acdb.Entity
    Dim i, h, j As Integer
    Dim CurPvp As Acdb.Viewport
    Dim CurVp As Acdb.Viewport
    Dim Curlayout As Acdb.Layout
    Dim TempLayout As Acdb.Layout
    Dim LayoutName, TempLayoutName As String
    ''' <summary>
    ''' Shared by FrzOrThawSelected and ProcessLayerStrings as a running count of list items. Each
    ''' of those methods loads it from its own list before use, so no value carries over between
    ''' them.
    ''' </summary>
    Dim ChangeListCount, ChangeXrefListCount As Integer
    ''' <summary>
    ''' Holds the group name being processed, then is reused for the text of the suffix boxes.
    ''' CreateStringArrays selects on this field and not on its parameter, so it must be set before
    ''' that call.
    ''' </summary>
    Dim TempItem As Object
    Dim ChangeLayout As Boolean
    Dim TempBlock As Acdb.BlockTableRecord
    ''' <summary>
    ''' Name of the xref for the current ProcessLayerStrings pass. An empty value means no
    ''' particular xref, and CreateLayerString then chooses a generic prefix or no prefix at all.
    ''' </summary>
    Dim XrefName As String
    Dim XrefCount As Integer
    ''' <summary>
    ''' Set from the drawing name in SetLayerGroupFormDefaults and reset to False in
    ''' InitializeLgcVariables. It decides whether xref layers are left out of the filter by
    ''' default.
    ''' </summary>
    Dim DesignFile As Boolean
    Dim CurrentDWGName As String
    Dim Pos As Integer
    Dim objViewport As Acdb.Viewport
    Dim Ent As Acdb.Entity
    ''' <summary>
    ''' Position of the current item while FrzOrThawSelected walks a layout's paper space. Position
    ''' zero is handled differently from every later position.
    ''' </summary>
    Dim intObjCount As Integer
    Dim VPP As Acdb.Viewport


#Region "Local Error Handler Variables"
    Dim ProcessError As String
    Dim Goofed As Boolean
#End Region


    ''' <summary>
    ''' Registers the LKK command on an instance method, so AutoCAD creates one instance of this
    ''' class for each document and the fields above persist between runs in that drawing.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("LKK")> _
    Public Sub RunLayerGroupCommand()

        ' The order matters. The reset must come before anything appends to LayerString. The lists
        ' must be filled before the saved selections and defaults are applied to them. UseLgcForms
        ' must finish before ProcessLayerCommands, because the dispatch reads the command code and
        ' filter that the dialog pass leaves behind.
        InitializeLgcVariables()                                             'First Global step
        CreateFilterList()                                                   'load Two list boxes
        CreateXrefList()                                                     'create xref name list into second list box
        CreateAuxLists()                                                     'color codes, line types, and line weights
        CreateGroupChangeList()                                              'initial contents of ChangeList
        CreateXrefChangeList()                                               'initial contents of Change Xref List
        ' Runs after the lists are filled, because it sets checkboxes and option buttons that
        ' ProcessLayerStrings later reads back from the same form.
        SetLayerGroupFormDefaults()
        UseLgcForms()                                                        'uses FLGC and FSR forms
        ProcessLayerCommands()                                    'Process layer commands to return array
        ' Runs last, after the filter has been used, so the next run starts from new pattern
        ' lists.
        CleanLgcVariables()                                                  'leave only what we need

    End Sub

    ''' <summary>
    ''' Appends every pattern in strStringArray to LayerString, each followed by a comma, so the
    ''' result is an AutoCAD wildcard list with a trailing comma. Xref-dependent layers are named
    ''' xref|layer, so a prefix decides which xrefs match. For example, {"C-*ROAD*","V-*ROAD*"} with
    ''' xrefs included and no xref chosen appends "*|C-*ROAD*,C-*ROAD*,*|V-*ROAD*,V-*ROAD*,". With
    ''' ExcludeXrefs on it appends only "C-*ROAD*,V-*ROAD*,".
    ''' </summary>
    Private Sub CreateLayerString(Optional ByVal subXrefName As String = "")
        Dim i As Integer

        ' An empty name means no xref was chosen. The exclude setting and the keyword flag then
        ' decide the prefix.
        If subXrefName = "" Then
            For i = 0 To FormLayerGroupController.strStringArray.Count - 1
                ' The keyword is set by CreateStringArrays only for DEMO and EXISTING. It limits
                ' the xref copy of each pattern to xrefs whose own name contains the keyword.
                If FormLayerGroupController.IsTfsKeyWord = True Then
                    If FormLayerGroupController.ExcludeXrefs = True Then
                        FormLayerGroupController.LayerString = FormLayerGroupController.LayerString & FormLayerGroupController.strStringArray.Item(i) & ","
                    Else
                        ' With keyword DEMO, the pattern "C-*DEMO*" becomes
                        ' "*DEMO*|C-*DEMO*,C-*DEMO*,". This covers that layer in xrefs named with
                        ' DEMO and in the host drawing.
                        FormLayerGroupController.LayerString = FormLayerGroupController.LayerString & "*" & FormLayerGroupController.TfsKeyWord & "*" & "|" & FormLayerGroupController.strStringArray.Item(i) & ","
                        FormLayerGroupController.LayerString = FormLayerGroupController.LayerString & FormLayerGroupController.strStringArray.Item(i) & ","
                    End If
                Else
                    If FormLayerGroupController.ExcludeXrefs = True Then
                        FormLayerGroupController.LayerString = FormLayerGroupController.LayerString & FormLayerGroupController.strStringArray.Item(i) & ","
                    Else
                        ' "*|" matches the same layer name inside any xref, so each pattern is
                        ' written twice: once for xrefs and once for host layers.
                        FormLayerGroupController.LayerString = FormLayerGroupController.LayerString & "*|" & FormLayerGroupController.strStringArray.Item(i) & ","
                        FormLayerGroupController.LayerString = FormLayerGroupController.LayerString & FormLayerGroupController.strStringArray.Item(i) & ","
                    End If
                End If
            Next i
        Else
            ' With a named xref, only that xref's layers are matched. For example, "BASE" and
            ' "C-*ROAD*" give "BASE|C-*ROAD*,". The exclude setting and the keyword are not
            ' consulted here, and host layers are not included.
            For i = 0 To FormLayerGroupController.strStringArray.Count - 1
                FormLayerGroupController.LayerString = FormLayerGroupController.LayerString & subXrefName & "|" & FormLayerGroupController.strStringArray.Item(i) & ","
            Next i
        End If

        ' The keyword is cleared after one use, so it affects only the next call after
        ' CreateStringArrays sets it. In ProcessLayerStrings a suffix branch that calls this
        ' method first uses it up before the group's own call.
        FormLayerGroupController.IsTfsKeyWord = False
        subXrefName = ""

    End Sub

    ''' <summary>
    ''' Lets the user pick layouts, then visits them in tab order, makes each one active and applies
    ''' the filter in its viewports. FrzThw must be "FRZ" or "THW", and any other value runs nothing
    ''' in the viewport Select. Whether floating viewports or the paper-space viewport are affected
    ''' follows AffectModelSpace and AffectPaperSpace. The layout that was active on entry is made
    ''' active again at the end.
    ''' </summary>
    Public Sub FrzOrThawSelected(ByVal FrzThw As String, ByVal subLayerString As String)
        Dim DoneChanging As Boolean
        Dim i, j As Integer

        ' Kept so the user's layout can be restored after the loop below has switched through the
        ' chosen layouts.
        Dim CurrentLayoutAtTOL As Acdb.Layout
        CurrentLayoutAtTOL = TALNOTIX.ThisDrawing.ActiveLayout
        If CurrentLayoutAtTOL.LayoutName <> "Model" Then
            Dim CurrentVPAtTOL As Acdb.Viewport
            CurrentVPAtTOL = TALNOTIX.ThisDrawing.ActivePViewport
        Else
            Dim CurrentVPAtTOL As Acdb.Viewport
            CurrentVPAtTOL = TALNOTIX.ThisDrawing.ActiveViewport
        End If

        Dim LayoutsInDWG As Integer
        Dim MyLayout As Acdb.Layout
        Dim PaperSpaceItem As Object


        ' Items are removed from the end backwards so that each removal does not shift the indexes
        ' still to be visited. This clears anything left from an earlier run on the reused LLF
        ' form.
        For i = LLF.LayoutsInDWGList.Items.Count - 1 To 0 Step -1
            LLF.LayoutsInDWGList.Items.RemoveAt(i)
        Next i
        LLF.LayoutsInDWGList.ClearSelected()
        For i = LLF.LayoutsToChangelist.Items.Count - 1 To 0 Step -1
            LLF.LayoutsToChangelist.Items.RemoveAt(i)
        Next i
        LLF.LayoutsToChangelist.ClearSelected()

        LayoutsInDWG = TALNOTIX.ThisDrawing.Layouts.Count

        ' The outer loop walks tab positions and the inner loop finds the layout holding each
        ' position, so both lists are in tab order rather than in collection order. Model has tab
        ' order 0 and appears first.
        For j = 0 To LayoutsInDWG - 1
            For Each MyLayout In TALNOTIX.ThisDrawing.Layouts
                If MyLayout.TabOrder = j Then
                    LLF.LayoutsInDWGList.Items.Add(MyLayout.LayoutName)
                    ' Model space is listed for reference but never offered as a layout to change.
                    If MyLayout.LayoutName <> "Model" Then
                        LLF.LayoutsToChangelist.Items.Add(MyLayout.LayoutName)
                    End If
                Else

                End If
            Next
        Next j

        ' The user edits LayoutsToChangelist in this dialog. Whatever it holds when the dialog
        ' closes is the set of layouts processed below.
        LLF.ShowDialog()
        ChangeListCount = LLF.LayoutsToChangelist.Items.Count

        ' Second pass in tab order, so the layouts are activated left to right as they appear in
        ' the tab bar.
        For j = 0 To LayoutsInDWG - 1
            For Each MyLayout In TALNOTIX.ThisDrawing.Layouts
                If MyLayout.TabOrder = j Then

                    ' Looks for the layout at this tab position among the chosen names. On a match
                    ' the layout is activated and its name is removed, so the list shrinks as
                    ' layouts are used. Exit For follows the removal at once, so the loop never
                    ' reads past the shortened list.
                    For i = 0 To ChangeListCount - 1
                        TempItem = LLF.LayoutsToChangelist.Items.Item(i)

                        If MyLayout.LayoutName = TempItem Then
                            TALNOTIX.ThisDrawing.ActiveLayout = MyLayout
                            DoneChanging = True
                            LLF.LayoutsToChangelist.Items.RemoveAt(i)
                            ChangeListCount = LLF.LayoutsToChangelist.Items.Count
                            Exit For
                        End If
                    Next

                    ' Only one layout can hold a given tab position, so the search stops at the
                    ' first layout whose tab order matches.
                    Exit For
                Else
                    ' DoneChanging is reset for each layout passed over before the match, and it
                    ' is set True only by a name match in the loop above.
                    DoneChanging = False
                End If
            Next
            ' Viewports are walked only when this pass activated a layout other than Model.
            If DoneChanging = True Then

                If TALNOTIX.ThisDrawing.ActiveLayout.Name <> "Model" Then

                    ' TILEMODE 0 leaves the model tab, and SwitchToPaperSpace makes sure the
                    ' editor is in paper space before any viewport is activated.
                    Autodesk.AutoCAD.ApplicationServices.Application.SetSystemVariable("TILEMODE", 0)
                    TALNOTIX.acDoc.Editor.SwitchToPaperSpace()
                    intObjCount = 0

                    ' The walk covers every paper-space item, and only viewports are acted on. The
                    ' item at position zero is treated as the sheet's own paper-space viewport,
                    ' and any later viewport is treated as a floating viewport.
                    For Each PaperSpaceItem In TALNOTIX.ThisDrawing.PaperSpace
                        If PaperSpaceItem.ObjectName = "AcDbViewport" Then
                            VPP = PaperSpaceItem

                            If intObjCount > 0 Then

                                ' Each floating viewport is turned on and made current with model
                                ' space active inside it, so the viewport-level call acts on that
                                ' one viewport. It is then made current again and model space is
                                ' left, so the next item starts from paper space.
                                If FormLayerGroupController.AffectModelSpace = True Then
                                    VPP.On = True
                                    ' The error trap set here stays in force for the rest of this
                                    ' method, so later failures in this procedure are passed over
                                    ' silently.
                                    On Error Resume Next
                                    TALNOTIX.ThisDrawing.ActivePViewport = VPP
                                    Err.Clear()
                                    TALNOTIX.ThisDrawing.MSpace = True

                                    Select Case FrzThw
                                        Case "FRZ"
                                            ACGen.LayVpFreezeViaFilter(subLayerString)
                                        Case "THW"
                                            ACGen.LayThawVP(subLayerString)
                                    End Select
                                    TALNOTIX.ThisDrawing.ActivePViewport = VPP
                                    TALNOTIX.ThisDrawing.MSpace = False

                                Else
                                    '' do not affect model space
                                End If

                            Else

                                ' For the paper-space viewport the filter is applied with model
                                ' space off, which targets the sheet itself rather than a floating
                                ' viewport.
                                If FormLayerGroupController.AffectPaperSpace = True Then
                                    TALNOTIX.ThisDrawing.MSpace = False
                                    Select Case FrzThw
                                        Case "FRZ"
                                            ACGen.LayVpFreezeViaFilter(subLayerString)
                                        Case "THW"
                                            ACGen.LayThawVP(subLayerString)
                                    End Select
                                Else
                                    'Do not affect Paper Space
                                End If

                            End If

                        Else
                            'this object is not a viewport, so there is nothing to do here

                        End If

                        ' The count rises for every paper-space item, viewport or not, so only the
                        ' first item enumerated takes the paper-space branch.
                        intObjCount = intObjCount + 1
                        VPP = Nothing

                    Next PaperSpaceItem


                Else
                    'We are on Model Space, so we can move to the next layout
                End If

            Else
                'This is not the active layout so skip to the next layout
            End If
        Next j

        ' Restores the layout that was active on entry, after all chosen layouts have been
        ' processed.
        TALNOTIX.ThisDrawing.ActiveLayout = CurrentLayoutAtTOL
        If CurrentLayoutAtTOL.LayoutName <> "Model" Then
        Else
        End If
    End Sub


    ''' <summary>
    ''' Fills the list of layer groups on FLGC. Each entry is a key looked up in CreateStringArrays,
    ''' and the blank rows are separators that ProcessLayerStrings skips.
    ''' </summary>
    Private Sub CreateFilterList()
        Dim i As Integer

        ' Both lists are emptied from the end backwards so a rerun on the reused form never shows
        ' duplicate groups.
        For i = FLGC.GroupsAvailableList.Items.Count - 1 To 0 Step -1
            FLGC.GroupsAvailableList.Items.RemoveAt(i)
        Next i
        FLGC.GroupsAvailableList.ClearSelected()

        For i = FLGC.GroupsToChangeList.Items.Count - 1 To 0 Step -1
            FLGC.GroupsToChangeList.Items.RemoveAt(i)
        Next i
        FLGC.GroupsToChangeList.ClearSelected()

        ' "ALL" maps to the single pattern "*" and sets ACGen.GroupEqualsAll.
        FLGC.GroupsAvailableList.Items.Add("ALL")
        ' The empty rows match no case in CreateStringArrays, and ProcessLayerStrings skips them.
        FLGC.GroupsAvailableList.Items.Add("")
        FLGC.GroupsAvailableList.Items.Add("3D")
        FLGC.GroupsAvailableList.Items.Add("ALIGN")
        FLGC.GroupsAvailableList.Items.Add("ALIGN LABELS")
        FLGC.GroupsAvailableList.Items.Add("BUILDING")
        FLGC.GroupsAvailableList.Items.Add("CIVIL")
        FLGC.GroupsAvailableList.Items.Add("CORRIDOR")
        FLGC.GroupsAvailableList.Items.Add("DEMO")
        FLGC.GroupsAvailableList.Items.Add("DIMENSION")
        FLGC.GroupsAvailableList.Items.Add("DRAINAGE")
        FLGC.GroupsAvailableList.Items.Add("ELECTRICAL")
        FLGC.GroupsAvailableList.Items.Add("ESC")
        FLGC.GroupsAvailableList.Items.Add("EXISTING")
        FLGC.GroupsAvailableList.Items.Add("FUTURE")
        FLGC.GroupsAvailableList.Items.Add("GENERAL")
        FLGC.GroupsAvailableList.Items.Add("GRADING")
        FLGC.GroupsAvailableList.Items.Add("GRID")
        FLGC.GroupsAvailableList.Items.Add("HATCH")
        FLGC.GroupsAvailableList.Items.Add("LANDSCAPE")
        FLGC.GroupsAvailableList.Items.Add("PAVEMENT")
        FLGC.GroupsAvailableList.Items.Add("PIPE NETWORK")
        FLGC.GroupsAvailableList.Items.Add("PLAY")
        FLGC.GroupsAvailableList.Items.Add("PROFILE")
        FLGC.GroupsAvailableList.Items.Add("REVISION")
        FLGC.GroupsAvailableList.Items.Add("ROAD")
        FLGC.GroupsAvailableList.Items.Add("SITE")
        FLGC.GroupsAvailableList.Items.Add("STORM")
        FLGC.GroupsAvailableList.Items.Add("SANITARY")
        FLGC.GroupsAvailableList.Items.Add("SURFACE")
        FLGC.GroupsAvailableList.Items.Add("TEXT")
        FLGC.GroupsAvailableList.Items.Add("TOPO")
        FLGC.GroupsAvailableList.Items.Add("UTILITY")
        FLGC.GroupsAvailableList.Items.Add("WATER")
        FLGC.GroupsAvailableList.Items.Add("WORK")
        FLGC.GroupsAvailableList.Items.Add("")
        ' From here the list holds groups whose patterns start with "A-" or "S-". ARCH and the
        ' single letter A both map to "A-*".
        FLGC.GroupsAvailableList.Items.Add("ARCH")
        FLGC.GroupsAvailableList.Items.Add("BEAM")
        FLGC.GroupsAvailableList.Items.Add("COLUMN")
        FLGC.GroupsAvailableList.Items.Add("DECK")
        FLGC.GroupsAvailableList.Items.Add("DOOR")
        FLGC.GroupsAvailableList.Items.Add("FLOOR")
        FLGC.GroupsAvailableList.Items.Add("ROOF")
        FLGC.GroupsAvailableList.Items.Add("WALL")
        FLGC.GroupsAvailableList.Items.Add("WINDOW")
        FLGC.GroupsAvailableList.Items.Add("")
        ' Each single letter maps to the pattern "letter-*", which matches every layer starting
        ' with that letter and a dash. For example, "C" gives "C-*".
        FLGC.GroupsAvailableList.Items.Add("A")
        FLGC.GroupsAvailableList.Items.Add("C")
        FLGC.GroupsAvailableList.Items.Add("E")
        FLGC.GroupsAvailableList.Items.Add("F")
        FLGC.GroupsAvailableList.Items.Add("G")
        FLGC.GroupsAvailableList.Items.Add("I")
        FLGC.GroupsAvailableList.Items.Add("L")
        FLGC.GroupsAvailableList.Items.Add("M")
        FLGC.GroupsAvailableList.Items.Add("Q")
        FLGC.GroupsAvailableList.Items.Add("P")
        FLGC.GroupsAvailableList.Items.Add("S")
        FLGC.GroupsAvailableList.Items.Add("T")
        FLGC.GroupsAvailableList.Items.Add("V")
        FLGC.GroupsAvailableList.Items.Add("Z")

    End Sub

    ''' <summary>
    ''' Fills the option combo boxes that ProcessLayerStrings reads. Their text becomes dash-joined
    ''' parts of the scale, north and index layer names. Each combo is emptied from the end first,
    ''' because the form is reused between runs.
    ''' </summary>
    Private Sub CreateAuxLists()
        Dim i As Integer

        For i = FLGC.ComboBoxScaleType.Items.Count - 1 To 0 Step -1
            FLGC.ComboBoxScaleType.Items.RemoveAt(i)
        Next i
        FLGC.ComboBoxScaleType.Items.Add("grading")
        FLGC.ComboBoxScaleType.Items.Add("layout")
        FLGC.ComboBoxScaleType.Items.Add("utility")
        FLGC.ComboBoxScaleType.Items.Add("grading & layout")
        FLGC.ComboBoxScaleType.Items.Add("grading & utility")
        FLGC.ComboBoxScaleType.Items.Add("layout & utility")
        For i = FLGC.ComboBoxScaleLevel.Items.Count - 1 To 0 Step -1
            FLGC.ComboBoxScaleLevel.Items.RemoveAt(i)
        Next i
        ' Only the scale level combo offers "mini". The north and index level combos offer only
        ' positive and negative.
        FLGC.ComboBoxScaleLevel.Items.Add("mini")
        FLGC.ComboBoxScaleLevel.Items.Add("positive")
        FLGC.ComboBoxScaleLevel.Items.Add("negative")

        For i = FLGC.ComboBoxNorthType.Items.Count - 1 To 0 Step -1
            FLGC.ComboBoxNorthType.Items.RemoveAt(i)
        Next i
        FLGC.ComboBoxNorthType.Items.Add("grading")
        FLGC.ComboBoxNorthType.Items.Add("layout")
        FLGC.ComboBoxNorthType.Items.Add("utility")
        FLGC.ComboBoxNorthType.Items.Add("grading & layout")
        FLGC.ComboBoxNorthType.Items.Add("grading & utility")
        FLGC.ComboBoxNorthType.Items.Add("layout & utility")
        For i = FLGC.ComboBoxNorthLevel.Items.Count - 1 To 0 Step -1
            FLGC.ComboBoxNorthLevel.Items.RemoveAt(i)
        Next i
        FLGC.ComboBoxNorthLevel.Items.Add("positive")
        FLGC.ComboBoxNorthLevel.Items.Add("negative")

        For i = FLGC.ComboBoxIndexType.Items.Count - 1 To 0 Step -1
            FLGC.ComboBoxIndexType.Items.RemoveAt(i)
        Next i
        FLGC.ComboBoxIndexType.Items.Add("grading")
        FLGC.ComboBoxIndexType.Items.Add("layout")
        FLGC.ComboBoxIndexType.Items.Add("utility")
        FLGC.ComboBoxIndexType.Items.Add("grading & layout")
        FLGC.ComboBoxIndexType.Items.Add("grading & utility")
        FLGC.ComboBoxIndexType.Items.Add("layout & utility")
        For i = FLGC.ComboBoxIndexLevel.Items.Count - 1 To 0 Step -1
            FLGC.ComboBoxIndexLevel.Items.RemoveAt(i)
        Next i
        FLGC.ComboBoxIndexLevel.Items.Add("positive")
        FLGC.ComboBoxIndexLevel.Items.Add("negative")

        ' ComboBoxlevel mixes type words and level words. Its text is used as a suffix in
        ' "C-*-text SCALE" or, when not used as a suffix, as the whole layer name.
        For i = FLGC.ComboBoxlevel.Items.Count - 1 To 0 Step -1
            FLGC.ComboBoxlevel.Items.RemoveAt(i)
        Next i
        FLGC.ComboBoxlevel.Items.Add("grading")
        FLGC.ComboBoxlevel.Items.Add("layout")
        FLGC.ComboBoxlevel.Items.Add("utility")
        FLGC.ComboBoxlevel.Items.Add("grading & layout")
        FLGC.ComboBoxlevel.Items.Add("grading & utility")
        FLGC.ComboBoxlevel.Items.Add("layout & utility")
        FLGC.ComboBoxlevel.Items.Add("positive")
        FLGC.ComboBoxlevel.Items.Add("negative")

    End Sub

    ''' <summary>
    ''' Loads the wildcard patterns for one group into strStringArray and plain name fragments into
    ''' StrTestArray. Most cases clear both lists and then write indexes 0, 1, 2 and so on in order.
    ''' An empty or unknown name matches no case and leaves both lists as the previous group set
    ''' them.
    ''' </summary>
    Private Sub CreateStringArrays(ByVal subTempItem As String)

        ' The Select reads the TempItem field. ProcessLayerStrings sets that field to the same
        ' value it passes in, so both hold the same name.
        Select Case TempItem
            ' "ALL" writes "*" at index 0 without clearing first and does not touch StrTestArray.
            ' It is the only case that sets GroupEqualsAll.
            Case "ALL"
                FormLayerGroupController.strStringArray.Item(0) = "*"
                ACGen.GroupEqualsAll = True

            Case "3D"
                ' A typical case: strStringArray gets the wildcard forms passed on to
                ' CreateLayerString, and StrTestArray gets the bare fragments that
                ' ProcessLayerCommands passes to the OFF and FRZ routines.
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "3D*"
                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "3D"


            Case "ALIGN"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                ' Each group lists both the short and the long spelling, with C- and V- prefixes.
                ' For example, ALIGN yields six patterns but only three test fragments.
                FormLayerGroupController.strStringArray.Item(0) = "C-ALGN*"
                FormLayerGroupController.strStringArray.Item(1) = "C-ALIGN*"
                FormLayerGroupController.strStringArray.Item(2) = "C-ROAD-CNTR*"
                FormLayerGroupController.strStringArray.Item(3) = "V-ALGN*"
                FormLayerGroupController.strStringArray.Item(4) = "V-ALIGN*"
                FormLayerGroupController.strStringArray.Item(5) = "V-ROAD-CNTR*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "ALGN"
                FormLayerGroupController.StrTestArray.Item(1) = "ALIGN"
                FormLayerGroupController.StrTestArray.Item(2) = "ROAD-CNTR"


            Case "ALIGN LABELS"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-ALGN-LABL*"
                FormLayerGroupController.strStringArray.Item(1) = "C-ALIGN-LABEL*"
                FormLayerGroupController.strStringArray.Item(2) = "V-ALGN-LABL*"
                FormLayerGroupController.strStringArray.Item(3) = "V-ALIGN-LABEL*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "ALGN-LABL"
                FormLayerGroupController.StrTestArray.Item(1) = "ALIGN-LABEL"

            Case "BUILDING"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-BLDG*"
                FormLayerGroupController.strStringArray.Item(1) = "C-BUILDING*"
                FormLayerGroupController.strStringArray.Item(2) = "V-BLDG*"
                FormLayerGroupController.strStringArray.Item(3) = "V-BUILDING*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "BLDG"
                FormLayerGroupController.StrTestArray.Item(1) = "BUILDING"

            Case "CIVIL"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "CIVIL*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "CIVIL"

            Case "CORRIDOR"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*CORR*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*CORRIDOR*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "CORR"
                FormLayerGroupController.StrTestArray.Item(1) = "CORRIDOR"

            Case "DEMO"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*DEMO*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*DEMO*"

                ' DEMO and EXISTING also set the keyword, so CreateLayerString limits xref matches
                ' to xrefs whose name contains it. For EXISTING the keyword is "EXIST", which
                ' "*EXIST*|" matches and which a name containing only "EXST" does not.
                FormLayerGroupController.IsTfsKeyWord = True
                FormLayerGroupController.TfsKeyWord = "DEMO"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "DEMO"


            Case "DIMENSION"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*DIM*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*DIM*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "DIM"

            Case "DRAINAGE"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*DA*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "DA"

            Case "ELECTRICAL"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*ELEC*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*ELEC*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "ELEC"

            Case "ESC"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*ESC*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "ESC"

            Case "EXISTING"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*EXST*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*EXIST*"
                FormLayerGroupController.strStringArray.Item(2) = "V-*EXST*"
                FormLayerGroupController.strStringArray.Item(3) = "V-*EXIST*"

                FormLayerGroupController.IsTfsKeyWord = True
                FormLayerGroupController.TfsKeyWord = "EXIST"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "EXST"
                FormLayerGroupController.StrTestArray.Item(1) = "EXIST"

            Case "FUTURE"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*FUTR*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*FUTURE*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "FUTR"
                FormLayerGroupController.StrTestArray.Item(1) = "FUTURE"

            ' GENERAL gives the same pattern and fragment as the single letter G.
            Case "GENERAL"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "G-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "G-"

            ' GRADING also covers feature layers, so four patterns and four fragments are loaded.
            Case "GRADING"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*GRAD*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*GRADING*"
                FormLayerGroupController.strStringArray.Item(2) = "C-*FEAT*"
                FormLayerGroupController.strStringArray.Item(3) = "C-*FEATURE*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "GRAD"
                FormLayerGroupController.StrTestArray.Item(1) = "GRADING"
                FormLayerGroupController.StrTestArray.Item(2) = "FEAT"
                FormLayerGroupController.StrTestArray.Item(3) = "FEATURE"

            Case "GRID"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "G-*GRID*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*GRID*"
                FormLayerGroupController.strStringArray.Item(2) = "C-*GRID*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "GRID"

            Case "HATCH"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*HTCH*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*HATCH*"
                FormLayerGroupController.strStringArray.Item(2) = "V-*HTCH*"
                FormLayerGroupController.strStringArray.Item(3) = "V-*HATCH*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "HTCH"
                FormLayerGroupController.StrTestArray.Item(1) = "HATCH"


            Case "LANDSCAPE"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*LSCP"
                FormLayerGroupController.strStringArray.Item(1) = "V-*LSCP"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "LSCP"

            Case "PAVEMENT"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*PVMT*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*PVMT*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "PVMT"

            Case "PIPE NETWORK"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*PIPE*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*STRC*"
                FormLayerGroupController.strStringArray.Item(2) = "V-*PIPE*"
                FormLayerGroupController.strStringArray.Item(3) = "V-*STRC*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "PIPE"
                FormLayerGroupController.StrTestArray.Item(1) = "STRC"

            Case "PLAY"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*PLAY*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*PLAY*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "PLAY"

            Case "PROFILE"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-PROF*"
                FormLayerGroupController.strStringArray.Item(1) = "C-PROFILE*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "PROF"
                FormLayerGroupController.StrTestArray.Item(1) = "PROFILE"

            Case "REVISION"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "TITLE-REV*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "TITLE-REV"

            Case "ROAD"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*ROAD*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*ROAD*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "ROAD"

            Case "SITE"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*SITE*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*SITE*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "SITE"

            Case "STORM"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*STRM*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*STORM*"
                FormLayerGroupController.strStringArray.Item(2) = "V-*STRM*"
                FormLayerGroupController.strStringArray.Item(3) = "V-*STORM*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "STRM"
                FormLayerGroupController.StrTestArray.Item(1) = "STORM"

            Case "SANITARY"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-SSWR*"
                FormLayerGroupController.strStringArray.Item(1) = "C-SAN*"
                FormLayerGroupController.strStringArray.Item(2) = "V-SSWR*"
                FormLayerGroupController.strStringArray.Item(3) = "V-SAN*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "SSWR"
                FormLayerGroupController.StrTestArray.Item(1) = "SAN"

            ' SURFACE holds the four TOPO-family patterns plus SURF for C- and V-, and TOPO holds
            ' the same list without SURF.
            Case "SURFACE"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*TOPO*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*CONT*"
                FormLayerGroupController.strStringArray.Item(2) = "C-*INTER*"
                FormLayerGroupController.strStringArray.Item(3) = "C-*SURF*"
                FormLayerGroupController.strStringArray.Item(4) = "V-*TOPO*"
                FormLayerGroupController.strStringArray.Item(5) = "V-*CONT*"
                FormLayerGroupController.strStringArray.Item(6) = "V-*INTER*"
                FormLayerGroupController.strStringArray.Item(7) = "V-*SURF*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "TOPO"
                FormLayerGroupController.StrTestArray.Item(1) = "CONT"
                FormLayerGroupController.StrTestArray.Item(2) = "INTER"
                FormLayerGroupController.StrTestArray.Item(3) = "SURF"

            Case "TEXT"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*TEXT*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*TXT*"
                FormLayerGroupController.strStringArray.Item(2) = "V-*TEXT*"
                FormLayerGroupController.strStringArray.Item(3) = "V-*TXT*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "TEXT"
                FormLayerGroupController.StrTestArray.Item(1) = "TXT"

            Case "TOPO"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*TOPO*"
                FormLayerGroupController.strStringArray.Item(1) = "C-*CONT*"
                FormLayerGroupController.strStringArray.Item(2) = "C-*INTER*"
                FormLayerGroupController.strStringArray.Item(3) = "V-*TOPO*"
                FormLayerGroupController.strStringArray.Item(4) = "V-*CONT*"
                FormLayerGroupController.strStringArray.Item(5) = "V-*INTER*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "TOPO"
                FormLayerGroupController.StrTestArray.Item(1) = "CONT"
                FormLayerGroupController.StrTestArray.Item(2) = "INTER"

            Case "UTILITY"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-UTIL*"
                FormLayerGroupController.strStringArray.Item(1) = "V-UTIL*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "UTIL"

            Case "WATER"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-WAT*"
                FormLayerGroupController.strStringArray.Item(1) = "V-WAT*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "WAT"

            ' WORK adds "WORK*" with no discipline prefix, so layers whose names begin with WORK
            ' are matched as well.
            Case "WORK"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*WORK*"
                FormLayerGroupController.strStringArray.Item(1) = "V-*WORK*"
                FormLayerGroupController.strStringArray.Item(2) = "WORK*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "WORK"

            Case "ARCH"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "A-"

            Case "BEAM"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*BEAM*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "BEAM"

            Case "COLUMN"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*COL*"
                FormLayerGroupController.strStringArray.Item(1) = "A-*COLUMN*"
                FormLayerGroupController.strStringArray.Item(2) = "S-*COL*"
                FormLayerGroupController.strStringArray.Item(3) = "S-*COLUMN*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "COL"
                FormLayerGroupController.StrTestArray.Item(1) = "COLUMN"

            Case "DECK"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*DECK*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "DECK"

            Case "DOOR"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*DOOR*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "DOOR"

            Case "FLOOR"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*FLOOR*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "FLOOR"

            Case "ROOF"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*ROOF*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "ROOF"

            Case "WALL"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*WALL*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "WALL"

            Case "WINDOW"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*WINDOW*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "WINDOW"

            ' The single-letter cases each load one "letter-*" pattern and the fragment "letter-".
            Case "A"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "A-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "A-"

            Case "C"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "C-"

            Case "E"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "E-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "E-"

            Case "F"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "F-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "F-"

            Case "G"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "G-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "G-"

            Case "I"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "I-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "I-"

            Case "L"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "L-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "L-"

            Case "M"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "M-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "M-"

            Case "Q"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "Q-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "Q-"

            Case "P"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "P-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "P-"

            Case "S"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "S-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "S-"

            Case "T"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "T-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "T-"

            Case "V"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "V-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "V-"

            Case "Z"
                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "Z-*"

                FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
                FormLayerGroupController.StrTestArray.Item(0) = "Z-"

        End Select

    End Sub


    ''' <summary>
    ''' Fills XrefsInDwgList with the block name of every block reference whose definition is an
    ''' attached or overlaid xref. XrefCount ends as the number of such references found. The list
    ''' of xrefs to change is emptied here, and CreateXrefChangeList refills it from the saved
    ''' array.
    ''' </summary>
    Private Sub CreateXrefList()
        Dim i As Integer

        For i = FLGC.XrefsInDwgList.Items.Count - 1 To 0 Step -1
            FLGC.XrefsInDwgList.Items.RemoveAt(i)
        Next i
        FLGC.XrefsInDwgList.ClearSelected()

        For i = FLGC.XREFsToChangeList.Items.Count - 1 To 0 Step -1
            FLGC.XREFsToChangeList.Items.RemoveAt(i)
        Next i
        FLGC.XREFsToChangeList.ClearSelected()


        XrefCount = 0
        ' The Using block releases the document lock even if reading a reference throws.
        Using doclock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = TALNOTIX.acDoc.LockDocument
            For Each row As ArrayList In TALNOTIX.SsGetBlockRefsAll()
                Goofed = False
                ' Each reference gets its own transaction. Every object is opened only for read,
                ' and disposing the transaction at the end of the Using block without Commit
                ' leaves the drawing unchanged.
                Dim trans As Acdb.Transaction = TALNOTIX.Db.TransactionManager.StartTransaction()

                Dim XrefBlrf As Acdb.BlockReference
                Dim BlockRec As Acdb.BlockTableRecord
                Dim blrfObjId As Acdb.ObjectId
                Using trans
                    ' Each row carries the reference's handle at index 1, which is turned into an
                    ' ObjectId before the object is opened.
                    blrfObjId = TALNOTIX.ObjectIDFromHandle(TALNOTIX.acDoc.Database(), row(1))
                    XrefBlrf = trans.GetObject(blrfObjId, Acdb.OpenMode.ForRead)
                    BlockRec = trans.GetObject(XrefBlrf.BlockTableRecord, Acdb.OpenMode.ForRead)

                    If Not Goofed Then

                        ' The name is added once per reference, not once per xref, so a drawing
                        ' with two inserts of the same xref lists that name twice. Ordinary blocks
                        ' are passed over.
                        If BlockRec.IsFromExternalReference = True Or BlockRec.IsFromOverlayReference = True Then
                            XrefName = BlockRec.Name
                            FLGC.XrefsInDwgList.Items.Add(XrefName)
                            XrefCount += 1

                        Else
                        End If

                    End If
                End Using
            Next row
        End Using

    End Sub

    ''' <summary>
    ''' Restores the groups chosen in the last run of this drawing session into GroupsToChangeList.
    ''' The list is cleared first so entries never pile up on the reused form.
    ''' </summary>
    Private Sub CreateGroupChangeList()
        Dim i As Integer

        For i = FLGC.GroupsToChangeList.Items.Count - 1 To 0 Step -1
            FLGC.GroupsToChangeList.Items.RemoveAt(i)
        Next
        FLGC.GroupsToChangeList.ClearSelected()

        ' GroupListExists is set by ProcessLayerStrings as soon as one group has been processed.
        ' Before that the list stays empty.
        If FormLayerGroupController.GroupListExists = True Then
            For i = 0 To FormLayerGroupController.ChangeListArray.Count - 1
                FLGC.GroupsToChangeList.Items.Add(FormLayerGroupController.ChangeListArray(i))
            Next

        Else

        End If
    End Sub

    ''' <summary>
    ''' Same restore as for groups, applied to the xref change list from ChangeXrefArray.
    ''' </summary>
    Private Sub CreateXrefChangeList()
        Dim i As Integer

        For i = FLGC.XREFsToChangeList.Items.Count - 1 To 0 Step -1
            FLGC.XREFsToChangeList.Items.RemoveAt(i)
        Next
        FLGC.XREFsToChangeList.ClearSelected()

        ' ProcessLayerStrings sets XrefListExists on every pass, even when no xref was chosen. In
        ' that case the saved array is empty and this loop adds nothing.
        If FormLayerGroupController.XrefListExists = True Then
            For i = 0 To FormLayerGroupController.ChangeXrefArray.Count - 1
                FLGC.XREFsToChangeList.Items.Add(FormLayerGroupController.ChangeXrefArray(i))
            Next

        Else

        End If
    End Sub

    ''' <summary>
    ''' Sets the dialog state that depends on the active layout and on the drawing name, before the
    ''' dialog is shown.
    ''' </summary>
    Private Sub SetLayerGroupFormDefaults()

        ' These six controls are enabled only when a paper-space layout is active, and disabled on
        ' the model tab.
        If TALNOTIX.ThisDrawing.ActiveLayout.Name = "Model" Then
            FLGC.cbVP.Enabled = False
            FLGC.CommandButton10.Enabled = False
            FLGC.cbThawVP.Enabled = False
            FLGC.CommandButton11.Enabled = False
            FLGC.CbFreezeAllVps.Enabled = False
            FLGC.CbThawExceptVP.Enabled = False
        Else
            FLGC.cbVP.Enabled = True
            FLGC.CommandButton10.Enabled = True
            FLGC.cbThawVP.Enabled = True
            FLGC.CommandButton11.Enabled = True
            FLGC.CbFreezeAllVps.Enabled = True
            FLGC.CbThawExceptVP.Enabled = True
        End If

        CurrentDWGName = TALNOTIX.ThisDrawing.Name
        ' InStr gives a 1-based position, or 0 when the text is absent. DesignFile starts False
        ' from InitializeLgcVariables, so a name with neither marker counts as not a design file.
        Pos = InStr(CurrentDWGName, "Dsgn_")
        If Pos > 0 Then
            DesignFile = True
        Else
        End If

        ' This test runs second, so a name containing both markers, such as "Sht_Dsgn_01", ends
        ' with DesignFile False.
        Pos = InStr(CurrentDWGName, "Sht_")
        If Pos > 0 Then
            DesignFile = False
        Else
        End If

        ' Design files default to leaving xref layers out of the filter, and CheckBox1 shows that
        ' default. Other drawings default to including them.
        If DesignFile = True Then
            FormLayerGroupController.ExcludeXrefs = True
            FLGC.CheckBox1.Checked = True
        Else
            FormLayerGroupController.ExcludeXrefs = False
            FLGC.CheckBox1.Checked = False
        End If

        ' Unless the override is set, every run starts with model space selected. With the
        ' override on, the option buttons and the Affect flags keep whatever the last run left.
        If FormLayerGroupController.OverrideSpaceDefault = False Then
            FormLayerGroupController.AffectPaperSpace = False
            FormLayerGroupController.AffectModelSpace = True
            FLGC.optionModel.Checked = True
        Else
        End If
        ' The checkbox mirrors ShowString, which UseLgcForms reads after the dialog closes to
        ' decide whether to show the report.
        If FormLayerGroupController.ShowString = False Then
            FLGC.checkShowString.Checked = False
        Else
            FLGC.checkShowString.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Resets the values that this run accumulates or tests. LayerString is emptied only here, so
    ''' every CreateLayerString call later in the run appends to the same string.
    ''' </summary>
    Private Sub InitializeLgcVariables()

        ' Starting empty matters because LayerString grows only by appending, one group or option
        ' at a time.
        FormLayerGroupController.LayerString = ""
        FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
        FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
        DesignFile = False
        FormLayerGroupController.IsTfsKeyWord = False
        XrefName = ""
        ' Records that the shared form values are in use by the group command. This class sets
        ' this value and never reads it.
        FormLayerGroupController.CallingFunction = "GROUP"
        ' Cleared here so that only choosing ALL during this run sets it again.
        ACGenSpace.ACGen.GroupEqualsAll = False

    End Sub

    ''' <summary>
    ''' Reads the closed dialog and builds LayerString. It makes one pass per chosen xref, or a
    ''' single pass with no xref. Each pass adds the patterns of every chosen group and then the
    ''' optional scale, revision, north, index and level names. It also saves the groups and xrefs
    ''' so CreateGroupChangeList and CreateXrefChangeList can restore them next time.
    ''' </summary>
    Private Sub ProcessLayerStrings()
        Dim i, j As Integer

        ' Neither Model nor Paper checked means the third option, which sets both flags True.
        If FLGC.optionModel.Checked = True Then
            FormLayerGroupController.AffectModelSpace = True
            FormLayerGroupController.AffectPaperSpace = False
        Else
            If FLGC.OptionPaper.Checked = True Then
                FormLayerGroupController.AffectModelSpace = False
                FormLayerGroupController.AffectPaperSpace = True
            Else
                FormLayerGroupController.AffectModelSpace = True
                FormLayerGroupController.AffectPaperSpace = True
            End If
        End If

        ' This run's choices replace the saved ones, which are written again below.
        FormLayerGroupController.ChangeListArray.RemoveRange(0, FormLayerGroupController.ChangeListArray.Count)
        FormLayerGroupController.ChangeXrefArray.RemoveRange(0, FormLayerGroupController.ChangeXrefArray.Count)
        ' The pass count is the number of chosen xrefs.
        ChangeXrefListCount = FLGC.XREFsToChangeList.Items.Count

        ' With no xref chosen, one pass still runs, so the groups are processed once with the
        ' generic or excluded prefix.
        If ChangeXrefListCount = 0 Then
            ChangeXrefListCount = 1
        End If


        For j = 0 To ChangeXrefListCount - 1
            XrefName = ""
            ' When no xref is chosen, Items(0) raises an error that is passed over and XrefName
            ' stays "". CreateLayerString treats "" as no specific xref and uses the generic "*|"
            ' prefix. Errors are passed over for this one read only.
            On Error Resume Next
            XrefName = FLGC.XREFsToChangeList.Items(j)
            Err.Clear()
            On Error GoTo 0

            ' Saved so CreateXrefChangeList can restore this selection the next time the command
            ' runs. The pass with no xref saves nothing.
            If XrefName <> "" Then FormLayerGroupController.ChangeXrefArray.Item(j) = XrefName
            ' Set on every pass, so the next run always restores the xref list from the saved
            ' array, even when it is empty.
            FormLayerGroupController.XrefListExists = True

            ' The For bound is taken once when the loop starts, so reloading the count inside the
            ' loop does not change how many groups are visited.
            ChangeListCount = FLGC.GroupsToChangeList.Items.Count

            For i = 0 To ChangeListCount - 1
                TempItem = FLGC.GroupsToChangeList.Items.Item(i)
                ChangeListCount = FLGC.GroupsToChangeList.Items.Count
                ' Every row is saved at its own index, blank separators included, so the restored
                ' list matches the one the user built.
                FormLayerGroupController.ChangeListArray.Item(i) = TempItem
                ' Loads this group's patterns. The keyword flag may also be set here for the next
                ' CreateLayerString call.
                CreateStringArrays(TempItem)
                FormLayerGroupController.GroupListExists = True

                ' A blank row matches no case, so strStringArray still holds the previous group's
                ' patterns. Skipping here keeps those patterns from being added a second time.
                If TempItem = "" Then
                    Continue For
                End If

                ' In suffix-only mode, each group adds the scale-number layer pattern. For
                ' example, TbScale2Number "40" gives "C-*-40 SCALE", and an empty box gives "C-*
                ' SCALE".
                If FLGC.CheckBoxScaleAsSuffixOnly.Checked = True Then
                    If FLGC.CheckScale2.Checked = True Then

                        FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                        FormLayerGroupController.strStringArray.Item(0) = "C-*"
                        TempItem = FLGC.TbScale2Number.Text
                        If TempItem = "" Then
                        Else
                            TempItem = "-" & TempItem
                            FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                        End If
                        FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & " SCALE"

                        CreateLayerString(XrefName)
                    Else

                    End If

                Else

                End If

                ' In suffix-only mode, each group adds the level pattern. For example, level text
                ' "positive" gives "C-*-positive SCALE".
                If FLGC.CheckBoxLevelAsSuffixOnly.Checked = True Then
                    If FLGC.CheckLevel.Checked = True Then

                        FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                        FormLayerGroupController.strStringArray.Item(0) = "C-*"

                        TempItem = FLGC.ComboBoxlevel.Text
                        If TempItem = "" Then
                        Else
                            TempItem = "-" & TempItem
                            FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                        End If
                        FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & " SCALE"

                        CreateLayerString(XrefName)
                    Else

                    End If

                Else


                End If


                ' Adds whatever strStringArray holds at this point. That is the group's own
                ' patterns, or the suffix pattern if a suffix branch above replaced them.
                CreateLayerString(XrefName)

            Next i


            ' The scale text layer name is built from the level, number and type boxes joined by
            ' dashes, with empty boxes skipped. For example, "positive", "20" and "grading" give
            ' "C-TEXT-SCALE-positive-20-grading". It carries no wildcard, so only that exact name
            ' matches.
            If FLGC.CheckScale.Checked = True Then

                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-TEXT-SCALE"
                TempItem = FLGC.ComboBoxScaleLevel.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If
                TempItem = FLGC.TbScale.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If
                TempItem = FLGC.ComboBoxScaleType.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If

                CreateLayerString(XrefName)
            Else

            End If

            ' The revision layer uses a space, not a dash, before its text. For example, TbRev "3"
            ' gives "TITLE-REV 3", and an empty box gives "TITLE-REV".
            If FLGC.CheckRev.Checked = True Then

                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "TITLE-REV"
                TempItem = FLGC.TbRev.Text
                If TempItem = "" Then
                Else
                    TempItem = " " & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If
                CreateLayerString(XrefName)
            Else

            End If

            ' Built like the scale text name. For example, "negative", "2" and "layout" give
            ' "C-TEXT-NORTH-negative-2-layout".
            If FLGC.CheckNorth.Checked = True Then

                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "C-TEXT-NORTH"
                TempItem = FLGC.ComboBoxNorthLevel.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If
                TempItem = FLGC.tbNorthNumber.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If

                TempItem = FLGC.ComboBoxNorthType.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If
                CreateLayerString(XrefName)

            Else

            End If

            ' Built the same way from the index boxes. For example, "positive", "5" and "utility"
            ' give "INDEX SHEET OUTLINE-positive-5-utility".
            If FLGC.CheckIndexOutline.Checked = True Then

                FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                FormLayerGroupController.strStringArray.Item(0) = "INDEX SHEET OUTLINE"
                TempItem = FLGC.ComboBoxIndexLevel.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If
                TempItem = FLGC.TbIndexNUmber.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If

                TempItem = FLGC.ComboBoxIndexType.Text
                If TempItem = "" Then
                Else
                    TempItem = "-" & TempItem
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                End If
                CreateLayerString(XrefName)
            Else


            End If


            ' When the scale suffix is not tied to groups, its pattern is added once per xref pass
            ' instead of once per group.
            If FLGC.CheckBoxScaleAsSuffixOnly.Checked = False Then
                If FLGC.CheckScale2.Checked = True Then

                    FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
                    FormLayerGroupController.strStringArray.Item(0) = "C-*"
                    TempItem = FLGC.TbScale2Number.Text
                    If TempItem = "" Then
                    Else
                        TempItem = "-" & TempItem
                        FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & TempItem

                    End If
                    FormLayerGroupController.strStringArray.Item(0) = FormLayerGroupController.strStringArray.Item(0) & " SCALE"

                    CreateLayerString(XrefName)
                Else

                End If

            Else

            End If

            ' When the level is not used as a suffix, the combo text alone is the layer name to
            ' match. For example, "grading" matches only the layer named grading.
            If FLGC.CheckBoxLevelAsSuffixOnly.Checked = False Then
                If FLGC.CheckLevel.Checked = True Then

                    FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)

                    TempItem = FLGC.ComboBoxlevel.Text
                    ' With empty text nothing is written after the clear, so the call below adds
                    ' no pattern.
                    If TempItem = "" Then
                    Else
                        FormLayerGroupController.strStringArray.Item(0) = TempItem

                    End If

                    CreateLayerString(XrefName)
                Else

                End If

            Else

            End If


        Next j


    End Sub
    ''' <summary>
    ''' Shows the dialog and builds the filter from it. LGFValid is set True and the command cleared
    ''' before each pass, so closing the dialog runs nothing and the loop repeats only if the String
    ''' Report's Cancel sets it False. When ShowString is on, FSR shows the finished filter and its
    ''' length in characters.
    ''' </summary>
    Private Sub UseLgcForms()

        ' Each pass starts by assuming success and clearing the command code, so a dialog closed
        ' without choosing a command leaves the code empty and ProcessLayerCommands runs nothing.
        Do     ' Constrains repeats to completion
            ' set form International Variables
            FormLayerGroupController.LGFValid = True
            FormLayerGroupController.GroupControlCommand = ""
            ' ShowDialog blocks until FLGC closes. Everything read afterwards comes from the
            ' form's controls and from the values the dialog left on FormLayerGroupController.
            FLGC.ShowDialog()
            ' The filter is built even when no command was chosen, so the report can still show
            ' it.
            ProcessLayerStrings()                          ' use Forms Variables to create layer list string
            If FormLayerGroupController.ShowString = True Then
                FSR.Label1.Text = FormLayerGroupController.LayerString
                ' Len counts every character, commas included. For example, "C-*ROAD*,V-*ROAD*,"
                ' has 18 characters.
                Dim NumberOfChars As Integer = Len(FormLayerGroupController.LayerString)
                FSR.Label2.Text = "this string has " & NumberOfChars & " characters in it"
                FSR.ShowDialog()
            End If
        Loop Until FormLayerGroupController.LGFValid = True
    End Sub

    Private Sub ProcessLayerCommands()
        ' The command code left by the dialog selects the ACGen routine that receives the finished
        ' filter. An empty or unknown code falls through to Case Else and does nothing.
        Select Case FormLayerGroupController.GroupControlCommand

            ' Only OFF and FRZ also receive StrTestArray, which holds the plain fragments of the
            ' last group processed.
            Case "OFF"
                ACGen.LAYOFF(FormLayerGroupController.LayerString, FormLayerGroupController.StrTestArray)
            Case "ON"
                ACGen.LAYON(FormLayerGroupController.LayerString)
            Case "FRZ"
                ACGen.LAYFrz(FormLayerGroupController.LayerString, FormLayerGroupController.StrTestArray)
            Case "THW"
                ACGen.LAYThw(FormLayerGroupController.LayerString)
            Case "ISO"
                ACGen.LAYiso(FormLayerGroupController.LayerString)
            Case "VPFRZ"
                ACGen.LayVpFreezeViaFilter(FormLayerGroupController.LayerString)
            Case "VPTHW"
                ACGen.LayThawVP(FormLayerGroupController.LayerString)
            ' These commands and the ones that follow pass only the filter string. The choice
            ' between them is made entirely by the code.
            Case "VPFRZnoC"
                ACGen.LayFrzExceptCurrentLayout(FormLayerGroupController.LayerString)
            Case "VPTHAWnoC"
                ACGen.LayThawExceptCurrentLayout(FormLayerGroupController.LayerString)
            Case "THWallVP"
                ACGen.LayThawAllVP(FormLayerGroupController.LayerString)
            Case "FRZallVP"
                ACGen.LayFreezeAllVP(FormLayerGroupController.LayerString)

            ' The two selected-layout commands do not call ACGen directly. They go through
            ' FrzOrThawSelected, which asks for layouts and applies the viewport freeze or thaw on
            ' each one.
            Case "VPFRZSEL"
                FrzOrThawSelected("FRZ", FormLayerGroupController.LayerString)
            Case "VPTHWSEL"
                FrzOrThawSelected("THW", FormLayerGroupController.LayerString)
            Case "NOPLOT"
                ACGen.LAYnoPlot(FormLayerGroupController.LayerString)
            Case "PLOT"
                ACGen.LAYPlot(FormLayerGroupController.LayerString)
            Case "LOCK"
                ACGen.LAYlock(FormLayerGroupController.LayerString)
            Case "UNLOCK"
                ACGen.LAYunLock(FormLayerGroupController.LayerString)
            ' This command replaces the built filter with "*work*", so the groups and options
            ' chosen in the dialog have no effect on it.
            Case "WORKNOPLOT"
                FormLayerGroupController.LayerString = "*work*"
                ACGen.LAYnoPlot(FormLayerGroupController.LayerString)
            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Leaves fresh pattern lists for the next run once the layer command has run.
    ''' </summary>
    Private Sub CleanLgcVariables()

        ' The old lists are emptied before being replaced, so any reference still holding them
        ' sees no leftover patterns.
        FormLayerGroupController.strStringArray.RemoveRange(0, FormLayerGroupController.strStringArray.Count)
        FormLayerGroupController.StrTestArray.RemoveRange(0, FormLayerGroupController.StrTestArray.Count)
        ' New list objects leave nothing from this run for the next InitializeLgcVariables to
        ' clear.
        FormLayerGroupController.strStringArray = New AppendingStringList
        FormLayerGroupController.StrTestArray = New AppendingStringList
    End Sub

End Class
