Imports System.Windows.Forms
Imports NormeVo
Imports Xunit

''' <summary>
''' Each test builds a fresh Host, runs the LKK command with a Dialogs script that answers the
''' FormLayerGroupController form, and compares the command-line text printed. Tests that run LKK
''' more than once share one Host, so later runs see what earlier runs chose.
''' </summary>
Public Class LayerGroupControllerTests
    Private Const Dialog = "FormLayerGroupController"

    ''' <summary>Clears what earlier runs left, moves the groups and xrefs over and ticks the boxes.</summary>
    Private Shared Sub Choose(f As Form, groups As String(), Optional xrefs As String() = Nothing, Optional ticks As String() = Nothing)
        Dialogs.Press(f, "CommandButton17")
        For Each g In groups
            Dialogs.Pick(f, "GroupsAvailableList", g)
            Dialogs.Press(f, "CommandButton3")
        Next
        For Each x In If(xrefs, {})
            Dialogs.Pick(f, "XrefsInDwgList", x)
            Dialogs.Press(f, "cbXrefMove")
        Next
        ' Each name is a CheckBox; boxes are only set to ticked here, never cleared.
        For Each t In If(ticks, {})
            Dialogs.Find(Of CheckBox)(f, t).Checked = True
        Next
    End Sub

    ''' <summary>
    ''' The command runs with empty console input inside d.Around, so only the scripted form steps
    ''' can answer it. Host.Run executes it on an STA thread, which WinForms forms need, and returns
    ''' everything printed.
    ''' </summary>
    Private Shared Function LKK(h As Host, d As Dialogs) As String
        Return h.Run("", Sub() d.Around(Sub() h.Runner.Run("LKK")))
    End Function

    <Fact>
    Public Sub LKK_sends_the_road_group_off()
        Dim h As New Host
        Dim output = LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                                           Choose(f, {"ROAD"})
                                                           Dialogs.Press(f, "CommandButton7")
                                                       End Sub))
        ' Without CheckBox1 ticked, the ROAD group expands to four patterns: an xref-qualified and
        ' a local one for each of the C- and V- prefixes, each followed by a comma.
        Assert.Equal("-layer⏎off⏎*|C-*ROAD*,C-*ROAD*,*|V-*ROAD*,V-*ROAD*,⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub A_chosen_xref_names_the_layers_of_that_xref_only()
        Dim h As New Host
        ' The callback runs on Host's worker thread, so the item list is copied out and checked
        ' after LKK returns.
        Dim listed As Object() = Nothing
        ' This first run chooses ROAD and no xref, leaving ROAD restored for the second run.
        LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                              Choose(f, {"ROAD"})
                                              Dialogs.Press(f, "CommandButton8")
                                          End Sub))
        ' The run before chose no xref, so SITE is the only xref of this run.
        Dim output = LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                                           ' The list is copied before SITE is moved, so it
                                                           ' holds what the dialog offers when it opens.
                                                           listed = Dialogs.Find(Of ListBox)(f, "XrefsInDwgList").Items.Cast(Of Object).ToArray()
                                                           Dialogs.Pick(f, "XrefsInDwgList", "SITE")
                                                           Dialogs.Press(f, "cbXrefMove")
                                                           Dialogs.Press(f, "CommandButton8")
                                                       End Sub))
        Assert.Equal({"SITE"}, listed)
        ' Once SITE is chosen, each pattern is qualified with SITE| instead of *|, and the local
        ' patterns are dropped.
        Assert.Equal("-layer⏎on⏎SITE|C-*ROAD*,SITE|V-*ROAD*,⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Ticked_options_add_their_layers_and_unticked_ones_nothing()
        Dim h As New Host
        Dim output = LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                                           ' Choose is called with no groups so that it still
                                                           ' clears the earlier state before the boxes are
                                                           ' ticked.
                                                           Choose(f, {}, ticks:={"CheckBox1", "CheckScale", "CheckRev", "CheckLevel"})
                                                           Dialogs.Find(Of ComboBox)(f, "ComboBoxScaleLevel").Text = "positive"
                                                           Dialogs.Find(Of TextBox)(f, "TbScale").Text = "20"
                                                           Dialogs.Find(Of ComboBox)(f, "ComboBoxScaleType").Text = "grading"
                                                           Dialogs.Find(Of TextBox)(f, "TbRev").Text = "3"
                                                           Dialogs.Find(Of ComboBox)(f, "ComboBoxlevel").Text = "*-grading"
                                                           Dialogs.Find(Of ComboBox)(f, "ComboBoxNorthLevel").Text = "negative"
                                                           Dialogs.Press(f, "CommandButton15")
                                                       End Sub))
        ' Worked example: the ticked scale option joins ComboBoxScaleLevel, TbScale and
        ' ComboBoxScaleType into C-TEXT-SCALE-positive-20-grading, and the ticked revision option
        ' gives TITLE-REV 3. The north-level value "negative" is set, but it appears nowhere in
        ' the output.
        Assert.Equal("-layer⏎thaw⏎C-TEXT-SCALE-positive-20-grading,TITLE-REV 3,*-grading,⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub A_design_drawing_starts_with_xref_layers_excluded()
        ' Host copies the same sample drawing under this name, so the file name is the only thing
        ' that differs from the other tests.
        Dim h As New Host("Dsgn_Road.dwg")
        Dim excluded As Boolean
        Dim output = LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                                           ' The box is read before any change is made, so the
                                                           ' value is its state when the dialog opens.
                                                           excluded = Dialogs.Find(Of CheckBox)(f, "CheckBox1").Checked
                                                           ' Unticking checkShowString keeps FormStringReport
                                                           ' from appearing; the report test ticks it and gets
                                                           ' the report.
                                                           Dialogs.Find(Of CheckBox)(f, "checkShowString").Checked = False
                                                           Dialogs.Press(f, "CommandButton6")
                                                           Dialogs.Press(f, "cbXrefRemoveAll")
                                                           Dialogs.Pick(f, "GroupsAvailableList", "WORK")
                                                           Dialogs.Press(f, "CommandButton3")
                                                           Dialogs.Press(f, "CommandButton20")
                                                       End Sub))
        Assert.True(excluded)
        ' CheckBox1 starts ticked here, so the WORK group gives no *| patterns: C-*WORK*, V-*WORK*
        ' and WORK*.
        Assert.Equal("-layer⏎LO⏎C-*WORK*,V-*WORK*,WORK*,⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub The_string_report_goes_on_with_OK_and_reopens_the_dialog_with_Cancel()
        Dim h As New Host
        ' The script runs in order. The main dialog sends ESC, the report is cancelled, the main
        ' dialog comes back and CommandButton18 is pressed, and then the report is accepted.
        Dim d = New Dialogs().Then(Dialog, Sub(f)
                                               Choose(f, {"ESC"}, ticks:={"checkShowString"})
                                               Dialogs.Press(f, "CommandButton16")
                                           End Sub).
            Click("FormStringReport", "Cancel").
            Click(Dialog, "CommandButton18").
            Click("FormStringReport", "OK")
        Dim output = LKK(h, d)
        Dim report = "FormStringReport:*|C-*ESC*,C-*ESC*,"
        ' Seen lists every form shown, in order, so Cancel on the report is proven to reopen the
        ' main dialog, and both reports show the same pattern list.
        Assert.Equal({Dialog & ":XREFs in Drawing", report, Dialog & ":XREFs in Drawing", report}, d.Seen)
        ' Only the accepted report's command reaches the output. Plot mode sends an extra P answer
        ' before the pattern list.
        Assert.Equal("-layer⏎plot⏎P⏎*|C-*ESC*,C-*ESC*,⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Freezing_in_selected_layouts_visits_each_floating_viewport_and_comes_back()
        Dim h As New Host
        Dim listed As Object() = Nothing
        ' TOPO expands to TOPO, CONT and INTER patterns, so one group can cover several layer
        ' names.
        Dim d = New Dialogs().Then(Dialog, Sub(f)
                                               Choose(f, {"TOPO"}, ticks:={"CheckBox1"})
                                               Dialogs.Find(Of RadioButton)(f, "optionModel").Checked = True
                                               Dialogs.Press(f, "CommandButton14")
                                           End Sub).
            Then("LayerLayoutForm", Sub(f)
                                        ' >>> with no layout picked adds nothing.
                                        Dialogs.Press(f, "CommandButton3")
                                        listed = Dialogs.Find(Of ListBox)(f, "LayoutsToChangelist").Items.Cast(Of Object).ToArray()
                                        Dialogs.Press(f, "CommandButton2")
                                    End Sub)
        Dim output = LKK(h, d)
        ' CommandButton1 on the layout form cancels the second run, which prints nothing.
        Dim cancelled = LKK(h, New Dialogs().Click(Dialog, "CommandButton14").Click("LayerLayoutForm", "CommandButton1"))
        Assert.Equal({"Plan", "Profile"}, listed)
        Dim freeze = "VPLAYER⏎F⏎C-*TOPO*,C-*CONT*,C-*INTER*,V-*TOPO*,V-*CONT*,V-*INTER*,⏎C⏎⏎" & vbLf
        ' The VPLAYER sequence is expected once for each floating viewport visited, four times
        ' here.
        Assert.Equal(String.Concat(Enumerable.Repeat(freeze, 4)), output)
        Assert.Equal("", cancelled)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Visible AndAlso f.Name = Dialog)
        ' After visiting the layouts, the run must return the active layout to Model.
        Assert.Equal("Model", TALNOTIX.ThisDrawing.ActiveLayout.LayoutName)
    End Sub

    <Fact>
    Public Sub Closing_or_Cancel_sends_nothing_and_a_second_run_restores_the_groups()
        Dim h As New Host
        Dim restored As Object() = Nothing, levels As Object() = Nothing
        Dim first = LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                                          Choose(f, {"STORM", "WATER"})
                                                          Dialogs.Press(f, "CommandButton9")
                                                      End Sub))
        ' Closing the form through its Close method must act the same as pressing CANCEL in the
        ' next run.
        Dim closed = LKK(h, New Dialogs().Then(Dialog, Sub(f) f.Close()))
        Dim cancelled = LKK(h, New Dialogs().Click(Dialog, "CANCEL"))
        Dim second = LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                                           ' These lists are read before anything is pressed;
                                                           ' this run never calls Choose, so it does not clear
                                                           ' them.
                                                           restored = Dialogs.Find(Of ListBox)(f, "GroupsToChangeList").Items.Cast(Of Object).ToArray()
                                                           levels = Dialogs.Find(Of ComboBox)(f, "ComboBoxScaleLevel").Items.Cast(Of Object).ToArray()
                                                           Dialogs.Press(f, "CommandButton9")
                                                       End Sub))
        Assert.Equal("", closed)
        Assert.Equal("", cancelled)
        Assert.Equal({"STORM", "WATER"}, restored)
        Assert.Equal({"mini", "positive", "negative"}, levels)
        ' Identical output shows that the restored choices send the same command as the first run.
        Assert.Equal(first, second)
        ' The STORM group expands to STRM patterns, so a pattern's text need not match its group's
        ' name.
        Assert.StartsWith("-layer⏎freeze⏎*|C-*STRM*,C-*STRM*,", first)
    End Sub

    <Fact>
    Public Sub ALL_turned_off_confirms_for_the_current_layer()
        Dim h As New Host
        Dim output = LKK(h, New Dialogs().Then(Dialog, Sub(f)
                                                           Choose(f, {"ALL"})
                                                           Dialogs.Press(f, "CommandButton7")
                                                       End Sub))
        ' ALL expands to *|* and *. Turning every layer off adds a Y answer to confirm for the
        ' current layer.
        Assert.Equal("-layer⏎off⏎*|*,*,⏎Y⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub Help_opens_with_its_text_and_clear_empties_the_choices()
        Dim h As New Host
        Dim added As Integer = -1
        Dim d = New Dialogs().Then(Dialog, Sub(f)
                                               Choose(f, {"ROAD"}, {"SITE"}, {"CheckRev"})
                                               ' CommandButton19 opens LgfHelpForm. Its OK returns
                                               ' to the same main dialog, so the second Then step
                                               ' handles it again.
                                               Dialogs.Press(f, "CommandButton19")
                                           End Sub).
            Click("LgfHelpForm", "OK").
            Then(Dialog, Sub(f)
                             Dialogs.Press(f, "CommandButton17")
                             ' With nothing picked on the left, >>> adds nothing.
                             Dialogs.Find(Of ListBox)(f, "GroupsAvailableList").ClearSelected()
                             Dialogs.Find(Of ListBox)(f, "XrefsInDwgList").ClearSelected()
                             Dialogs.Press(f, "CommandButton3")
                             Dialogs.Press(f, "cbXrefMove")
                             ' Both destination lists are summed, so either one gaining an item
                             ' breaks the zero check.
                             added = Dialogs.Find(Of ListBox)(f, "GroupsToChangeList").Items.Count + Dialogs.Find(Of ListBox)(f, "XREFsToChangeList").Items.Count
                             Dialogs.Press(f, "CommandButton8")
                         End Sub)
        Dim output = LKK(h, d)
        Assert.Equal(0, added)
        ' Seen(1) is the second form shown, the help form, and its text opens with the title.
        Assert.StartsWith("LgfHelpForm:LAYER GROUP CONTROLLER", d.Seen(1))
        ' With every choice cleared, ON is still sent, with an empty pattern list.
        Assert.Equal("-layer⏎on⏎⏎⏎" & vbLf, output)
    End Sub
End Class
