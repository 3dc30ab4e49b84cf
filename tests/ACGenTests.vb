Imports Autodesk.AutoCAD.DatabaseServices
Imports ACGenSpace
Imports NormeVo
Imports Xunit

''' <summary>
''' Checks the text each ACGen layer call sends and the message boxes it raises. Each test builds
''' its own Host, and the tests treat layer 0 as the current layer of a fresh one.
''' </summary>
Public Class ACGenLayerTests
    Private Shared ReadOnly Road As New List(Of String) From {"ROAD"}
    Private Shared ReadOnly NoTest As New List(Of String) From {""}

    ''' <summary>Runs a call with the message boxes answered and returns the keystrokes sent.</summary>
    Private Shared Function Sent(h As Host, action As Action, Optional d As Dialogs = Nothing) As String
        ' With no Dialogs given, an empty one is used, so a box the call opens is answered by no
        ' step and is only hidden after the 20-second deadline, leaving "timed out" in Seen.
        Dim answers = If(d, New Dialogs())
        Return h.Run("", Sub() answers.Around(action))
    End Function

    <Fact>
    Public Sub Each_layer_state_call_sends_its_own_text()
        Dim h As New Host
        Dim output = Sent(h, Sub()
                                 ACGen.LAYON("C-*ROAD*")
                                 ACGen.LAYThw("C-*ROAD*")
                                 ACGen.LAYlock("C-*ROAD*")
                                 ACGen.LAYunLock("C-*ROAD*")
                                 ACGen.LAYnoPlot("C-*ROAD*")
                                 ACGen.LAYPlot("C-*ROAD*")
                                 ACGen.LAYiso("C-*ROAD*")
                                 ACGen.LAYiso("0")
                             End Sub)
        ' The output holds one entry per call, in call order, each followed by a line feed, hence
        ' the trailing empty part. LAYiso answers Y to turning every layer off for the road filter
        ' but N when the layer it isolates is 0.
        Assert.Equal(String.Join(vbLf, "-layer⏎on⏎C-*ROAD*⏎⏎", "-layer⏎thaw⏎C-*ROAD*⏎⏎", "-layer⏎LO⏎C-*ROAD*⏎⏎",
                                 "-layer⏎U⏎C-*ROAD*⏎⏎", "-layer⏎plot⏎N⏎C-*ROAD*⏎⏎", "-layer⏎plot⏎P⏎C-*ROAD*⏎⏎",
                                 "-layer⏎off⏎*⏎Y⏎on⏎C-*ROAD*⏎⏎", "-layer⏎off⏎*⏎N⏎on⏎0⏎⏎", ""), output)
    End Sub

    <Fact>
    Public Sub LAYOFF_asks_when_the_current_layer_matches_a_test_string()
        Dim h As New Host
        ' This runs outside Sent, so whatever it sends is not in output; it makes current a layer
        ' that the ROAD test string matches.
        ACGen.LAYSET("C-ROAD-EDGE")
        Dim results As New List(Of Boolean)
        ' The first box is answered Yes and the second No. The first call then returns False and
        ' sends Y; the second returns True and sends no Y.
        Dim d = New Dialogs().Click("MessageBox", "Yes").Click("MessageBox", "No")
        Dim output = Sent(h, Sub()
                                 results.Add(ACGen.LAYOFF("C-*ROAD*", Road))
                                 results.Add(ACGen.LAYOFF("C-*ROAD*", Road))
                             End Sub, d)
        Assert.Equal({False, True}, results)
        ' Seen(0) keeps the first box's text, with the matching test string after a carriage
        ' return.
        Assert.Contains("matches the filter test string:" & vbCr & "ROAD", d.Seen(0))
        Assert.Equal("-layer⏎off⏎C-*ROAD*⏎Y⏎⏎" & vbLf & "-layer⏎off⏎C-*ROAD*⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub LAYOFF_confirms_for_the_current_layer_and_for_all_groups()
        Dim h As New Host
        Dim output = Sent(h, Sub()
                                 ACGen.LAYOFF("0", NoTest)
                                 ' GroupEqualsAll is set on ACGen itself, so it is set back to
                                 ' False before the action ends. While it is True, turning off "*"
                                 ' with an empty test list also sends the Y confirmation, as layer
                                 ' 0 does in the first call without any box.
                                 ACGen.GroupEqualsAll = True
                                 ACGen.LAYOFF("*", New List(Of String))
                                 ACGen.GroupEqualsAll = False
                             End Sub)
        Assert.Equal("-layer⏎off⏎0⏎Y⏎⏎" & vbLf & "-layer⏎off⏎*⏎Y⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub LAYFrz_refuses_the_current_layer_and_freezes_another()
        Dim h As New Host
        Dim d = New Dialogs().Click("MessageBox", "OK")
        Dim results As New List(Of Boolean)
        Dim output = Sent(h, Sub()
                                 ' Layer 0 raises one box, answered OK, returns False and sends
                                 ' nothing; the other filter sends a freeze and returns True.
                                 results.Add(ACGen.LAYFrz("0", NoTest))
                                 results.Add(ACGen.LAYFrz("C-*ROAD*", NoTest))
                             End Sub, d)
        Assert.Equal({False, True}, results)
        Assert.Equal({"MessageBox:can't freeze the current layer"}, d.Seen)
        Assert.Equal("-layer⏎freeze⏎C-*ROAD*⏎⏎" & vbLf, output)
    End Sub

    <Fact>
    Public Sub LAYSET_makes_a_layer_current_in_any_case_and_refuses_a_missing_one()
        Dim h As New Host
        ' Lower-case input is accepted, and the layer becomes current under its upper-case name,
        ' as the ActiveLayer check shows. A layer absent from the drawing gives False.
        Assert.True(ACGen.LAYSET("v-road-cntr"))
        Assert.False(ACGen.LAYSET("NO-SUCH-LAYER"))
        Assert.Equal("V-ROAD-CNTR", TALNOTIX.ThisDrawing.ActiveLayer.Name)
        Assert.Equal(2, ACGen.getLayerColorIndex("V-ROAD-CNTR"))
    End Sub
End Class

''' <summary>
''' Checks the VPLAYER text of each viewport call and the xdata that LayVPFrz leaves on the active
''' viewport.
''' </summary>
Public Class ACGenViewportTests
    <Fact>
    Public Sub Each_VPLAYER_call_sends_its_own_text()
        Dim h As New Host
        Dim d = New Dialogs().Click("MessageBox", "OK")
        Dim styled As Boolean
        ' Across all eight calls exactly one box is raised, showing the filter, and it is answered
        ' OK.
        Dim output = h.Run("", Sub() d.Around(Sub()
                                                  ACGen.LayVpFreezeViaFilter("C-*")
                                                  ACGen.LayFrzExceptCurrentLayout("C-*")
                                                  ACGen.LayThawExceptCurrentLayout("C-*")
                                                  ACGen.LayThawAllVP("C-*")
                                                  ACGen.LayFreezeAllVP("C-*")
                                                  ACGen.LayThawVP("C-*")
                                                  ACGen.LayColorVP("C-*", 3)
                                                  styled = ACGen.PlotStyleVP("C-*", "Screened")
                                              End Sub))
        Assert.True(styled)
        Assert.Equal({"MessageBox:C-*"}, d.Seen)
        ' Each except-current-layout call sends two steps: the first acts on ALL viewports, the
        ' second reverses it for the current one (C).
        Assert.Equal(String.Join(vbLf, "VPLAYER⏎F⏎C-*⏎C⏎⏎", "VPLAYER⏎F⏎C-*⏎ALL⏎T⏎C-*⏎C⏎⏎", "VPLAYER⏎T⏎C-*⏎ALL⏎F⏎C-*⏎C⏎⏎",
                                 "VPLAYER⏎T⏎C-*⏎A⏎⏎", "VPLAYER⏎F⏎C-*⏎A⏎⏎", "VPLAYER⏎T⏎C-*⏎C⏎⏎", "VPLAYER⏎C⏎3⏎C-*⏎C⏎⏎",
                                 "VPLAYER⏎PS⏎Screened⏎C-*⏎C⏎⏎", ""), output)
    End Sub

    ''' <summary>
    ''' Reads the ACAD xdata as parallel arrays of codes and values and pairs them by index as
    ''' "code:value", so nested braces show as 1002:{ and 1002:}.
    ''' </summary>
    Private Shared Function XData(vp As Viewport) As String()
        Dim codes As Object = Nothing, values As Object = Nothing
        vp.GetXData("ACAD", codes, values)
        Dim c = CType(codes, Array), v = CType(values, Array)
        Return Enumerable.Range(0, c.Length).Select(Function(i) CStr(c.GetValue(i)) & ":" & CStr(v.GetValue(i))).ToArray()
    End Function

    ''' <summary>
    ''' Activates the Plan layout and the viewport with the given handle, passed in hex to
    ''' ObjectIDFromHandle, then freezes the layer in that viewport.
    ''' </summary>
    Private Shared Function ActiveViewportAfter(handle As Long, layer As String) As String()
        Dim drawing = TALNOTIX.ThisDrawing
        drawing.ActiveLayout = drawing.Layouts.Find(Function(l) l.LayoutName = "Plan")
        drawing.ActivePViewport = CType(TALNOTIX.ObjectIDFromHandle(TALNOTIX.Db, Hex(handle)).GetObject(OpenMode.ForRead), Viewport)
        ACGen.LayVPFrz(layer)
        Return XData(drawing.ActivePViewport)
    End Function

    <Fact>
    Public Sub LayVPFrz_writes_a_new_layer_into_the_viewport_xdata()
        Dim h As New Host
        ' Viewport 0x52 gains C-ROAD-EDGE after C-TOPO-MAJR and WORK, and 1070:16 stays the same.
        Assert.Equal({"1001:ACAD", "1000:MVIEW", "1002:{", "1070:16", "1002:{", "1003:C-TOPO-MAJR", "1003:WORK", "1003:C-ROAD-EDGE", "1002:}", "1002:}"},
                     ActiveViewportAfter(&H52, "C-ROAD-EDGE"))
        ' The drawing keeps the change from the call before, and WORK is already listed there, so
        ' the list comes back unchanged with no second WORK.
        Assert.Equal({"1001:ACAD", "1000:MVIEW", "1002:{", "1070:16", "1002:{", "1003:C-TOPO-MAJR", "1003:WORK", "1003:C-ROAD-EDGE", "1002:}", "1002:}"},
                     ActiveViewportAfter(&H52, "WORK"))
        ' Viewport 0x51 ends holding WORK alone.
        Assert.Equal({"1001:ACAD", "1000:MVIEW", "1002:{", "1070:16", "1002:{", "1003:WORK", "1002:}", "1002:}"},
                     ActiveViewportAfter(&H51, "WORK"))
    End Sub
End Class
