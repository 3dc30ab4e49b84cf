' Wraps layer and viewport-layer operations on the active drawing. Most of them send "-layer" or
' "VPLAYER" command strings through ThisDrawing.SendCommand, where each vbCr answers the next
' command prompt. All members are shared, so the shared fields hold one state for every caller:
' GroupEqualsAll steers one branch of LAYOFF, and the Layer field is cleared by LAYOFF, LAYSET and
' LAYiso. getLayerColorIndex reads through a database transaction, LAYSET goes through the COM
' layer collection, and LayVPFrz edits the active viewport's extended data directly. LAYOFF and
' LAYFrz first test the current layer name against filter strings and may ask the user before
' acting.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Acdb = Autodesk.AutoCAD.DatabaseServices
Imports acAp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports NormeVo


Public Class ACGen

    Private PromptString As String


    ''' <summary>
    ''' Backing field for GroupEqualsAll, shared by every caller; it stays False until something
    ''' sets it.
    ''' </summary>
    Private Shared booGroupEqualsAll As Boolean
    Public Shared Property GroupEqualsAll() As Boolean
        Get
            Return ACGen.booGroupEqualsAll
        End Get
        Set(ByVal value As Boolean)
            ACGen.booGroupEqualsAll = value
        End Set
    End Property

    Private Shared strLayerName As String
    Public Shared Property LayerName() As String
        Get
            Return ACGen.strLayerName
        End Get
        Set(ByVal value As String)
            ACGen.strLayerName = value
        End Set
    End Property


    Private Shared strLayerColor As String
    Public Shared Property LayerColor() As String
        Get
            Return ACGen.strLayerColor
        End Get
        Set(ByVal value As String)
            ACGen.strLayerColor = value
        End Set
    End Property

    Private Shared ltrLayer As LayerTableRecord
    Public Shared Property Layer() As LayerTableRecord
        Get
            Return ACGen.ltrLayer
        End Get
        Set(ByVal value As LayerTableRecord)
            ACGen.ltrLayer = value
        End Set
    End Property


    ''' <summary>
    ''' Opens the layer table read-only and returns the named layer's colour index. Returning from
    ''' inside the Using block disposes the transaction without a commit, which is enough because
    ''' nothing is written. Nothing here catches a failure of the name lookup.
    ''' </summary>
    Public Shared Function getLayerColorIndex(ByVal subLayerName As String) As Integer

        Dim ltLayerTable As LayerTable


        Dim ltrLayer As LayerTableRecord
        Dim ldoLayer As ObjectId

        Using tr As Transaction = TALNOTIX.Db.TransactionManager.StartTransaction
            ltLayerTable = tr.GetObject(TALNOTIX.Db.LayerTableId, OpenMode.ForRead)
            ldoLayer = ltLayerTable(subLayerName)
            ltrLayer = tr.GetObject(ldoLayer, OpenMode.ForRead)
            Return ltrLayer.Color.ColorIndex
        End Using


    End Function

    ''' <summary>
    ''' Turns a layer off, first checking whether the current layer belongs to the group being
    ''' processed. Example: current layer "C-ROAD-EDGE" with filter list {"ROAD"} makes InStr return
    ''' 3, so the user is asked. A Yes sends the off command with the extra "Y" and leaves
    ''' booValidRet False, so the call returns False. Without a Yes, both non-current branches
    ''' return True.
    ''' </summary>
    Public Shared Function LAYOFF(ByVal substrLayerName As String, ByVal substrTestArray As List(Of String)) As Boolean


        Dim strCurrentLayer As String
        Dim booLayGrpTest As Boolean
        Dim booValidRet As Boolean = False
        Dim strPrompt As String
        Dim intStartingpoint As Integer
        Dim intValue As MsgBoxResult

        strCurrentLayer = TALNOTIX.ThisDrawing.ActiveLayer.Name


        ' An empty list, or an empty string first, skips the prompt test.
        If substrTestArray.Count = 0 OrElse substrTestArray(0) = "" Then
        Else
            ' A No answer does not leave the loop, so a later matching filter can prompt again.
            ' Only the last answer decides booLayGrpTest.
            For intStartingpoint = 0 To substrTestArray.Count - 1
                ' InStr is 1-based and returns 0 when the filter string is absent, so any positive
                ' value means it occurs anywhere in the name.
                If InStr(strCurrentLayer, substrTestArray(intStartingpoint)) > 0 Then
                    strPrompt = "the current layer," & strCurrentLayer & vbCr & _
                    "matches the filter test string:" & vbCr & substrTestArray(intStartingpoint) & vbCr & vbCr & _
                    "The test may yield false positives since it doesn't include" & vbCr & _
                    "layer prefixes such as 'C-'" & vbCr & vbCr & _
                    "Is the current layer part of the Layer Group being processed?"

                    intValue = MsgBox(strPrompt, vbYesNo)
                    If intValue = vbYes Then
                        ' The "Y" answers the confirmation that -LAYER asks before turning off the
                        ' current layer. The final vbCr pair ends name entry and leaves the
                        ' command.
                        TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "off" & vbCr & substrLayerName & vbCr & "Y" & vbCr & vbCr)

                        booLayGrpTest = True
                        Exit For
                    Else
                        booLayGrpTest = False
                    End If
                End If
            Next
        End If

        ' Reached when no filter matched, the user answered No to the last match, or the filter
        ' test was skipped.
        If booLayGrpTest = False Then
            If substrLayerName = strCurrentLayer Then

                TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "off" & vbCr & substrLayerName & vbCr & "Y" & vbCr & vbCr)
                booValidRet = True
            Else
                ' For a layer that is not current, GroupEqualsAll only decides whether the extra
                ' "Y" is included in the command string.
                If GroupEqualsAll = True Then


                    TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "off" & vbCr & substrLayerName & vbCr & "Y" & vbCr & vbCr)

                    booValidRet = True
                Else
                    TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "off" & vbCr & substrLayerName & vbCr & vbCr)
                    booValidRet = True
                End If
            End If
        Else
        End If

        ' Clears the shared Layer field, so a value stored through Layer does not survive a LAYOFF
        ' call.
        ltrLayer = Nothing

        Return booValidRet
    End Function

    ''' <summary>
    ''' Sends the command without checking that the layer exists and always returns True.
    ''' </summary>
    Public Shared Function LAYON(ByVal substrLayerName As String) As Boolean

        TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "on" & vbCr & substrLayerName & vbCr & vbCr)
        Return True
    End Function

    ''' <summary>
    ''' Freezes a layer using the same filter test as LAYOFF, but the first matching filter ends the
    ''' loop whatever the answer. A Yes skips freezing and returns False. Otherwise the current
    ''' layer is refused with a message and False is returned, while any other layer is frozen and
    ''' True is returned.
    ''' </summary>
    Public Shared Function LAYFrz(ByVal substrLayerName As String, ByVal substrTestArray As List(Of String)) As Boolean


        Dim strCurrentLayer As String
        Dim booLayGrpTest As Boolean
        Dim booValidRet As Boolean = False
        Dim strPrompt As String
        Dim intStartingpoint As Integer
        Dim intValue As MsgBoxResult

        strCurrentLayer = TALNOTIX.ThisDrawing.ActiveLayer.Name


        If substrTestArray.Count = 0 OrElse substrTestArray(0) = "" Then
        Else
            For intStartingpoint = 0 To substrTestArray.Count - 1
                If InStr(strCurrentLayer, substrTestArray(intStartingpoint)) > 0 Then
                    strPrompt = "the current layer," & strCurrentLayer & vbCr & _
                    "matches the filter test string:" & vbCr & substrTestArray(intStartingpoint) & vbCr & vbCr & _
                    "The test may yield false positives since it doesn't include" & vbCr & _
                    "layer prefixes such as 'C-'" & vbCr & vbCr & _
                    "Is the current layer part of the Layer Group being processed"

                    intValue = MsgBox(strPrompt, vbYesNo)
                    If intValue = vbYes Then
                        booLayGrpTest = True
                        Exit For
                    Else
                        booLayGrpTest = False
                        Exit For
                    End If
                End If
            Next
        End If

        If booLayGrpTest = False Then
            If substrLayerName = strCurrentLayer Then

                MsgBox("can't freeze the current layer")

            Else
                TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "freeze" & vbCr & substrLayerName & vbCr & vbCr)
                booValidRet = True
            End If
        Else

        End If


        Return booValidRet
    End Function

    ''' <summary>
    ''' Sends the thaw unconditionally and always returns True.
    ''' </summary>
    Public Shared Function LAYThw(ByVal substrLayerName As String) As Boolean

        TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "thaw" & vbCr & substrLayerName & vbCr & vbCr)
        Return True
    End Function

    ''' <summary>
    ''' Makes the named layer current. Under On Error Resume Next, a failed Layers.Item lookup
    ''' leaves objLayer as Nothing instead of raising, and the function then returns False.
    ''' </summary>
    Public Shared Function LAYSET(ByVal substrLayerName As String) As Boolean

        LAYSET = False
        ' The document's layer object, which is not a LayerTableRecord.
        Dim objLayer As Object

        On Error Resume Next

        objLayer = TALNOTIX.ThisDrawing.Layers.Item(substrLayerName)

        If objLayer Is Nothing Then
            LAYSET = False
        Else
            ' The collection lookup runs a second time to obtain the layer for the assignment.
            TALNOTIX.ThisDrawing.ActiveLayer = TALNOTIX.ThisDrawing.Layers.Item(substrLayerName)
            LAYSET = True
        End If

        'set variables to nothing to release them
        ltrLayer = Nothing

        'blank off the error object
        Err.Clear()

    End Function

    ''' <summary>
    ''' Turns every layer off through the "*" wildcard, then turns the named one back on. When the
    ''' target is current, "N" declines turning off the current layer. Otherwise "Y" turns it off
    ''' too. Both paths return True and clear the shared Layer field.
    ''' </summary>
    Public Shared Function LAYiso(ByVal substrLayerName As String) As Boolean

        'turns off all the layers and turns the given layer back on

        Dim strCurrentLayer As String
        Dim booValidRet As Boolean = False

        strCurrentLayer = TALNOTIX.ThisDrawing.ActiveLayer.Name


        If substrLayerName = strCurrentLayer Then
            TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "off" & vbCr & "*" & vbCr & "N" & vbCr & "on" & vbCr & _
                                        substrLayerName & vbCr & vbCr)
            booValidRet = True
        Else
            TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "off" & vbCr & "*" & vbCr & "Y" & vbCr & "on" & vbCr & _
                                        substrLayerName & vbCr & vbCr)
            booValidRet = True
        End If
        ltrLayer = Nothing

        Return booValidRet
    End Function


    ''' <summary>
    ''' "LO" and "U" select the lock and unlock options of -LAYER.
    ''' </summary>
    Public Shared Sub LAYlock(ByVal substrLayerName As String)
        TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "LO" & vbCr & substrLayerName & vbCr & vbCr)
    End Sub

    Public Shared Sub LAYunLock(ByVal substrLayerName As String)
        TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "U" & vbCr & substrLayerName & vbCr & vbCr)
    End Sub
    Public Shared Sub LAYnoPlot(ByVal substrLayerName As String)
        ' After the "plot" option, "N" marks the layer not plottable and "P" in LAYPlot marks it
        ' plottable.
        TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "plot" & vbCr & "N" & vbCr & substrLayerName & vbCr & vbCr)
    End Sub
    Public Shared Sub LAYPlot(ByVal substrLayerName As String)
        TALNOTIX.ThisDrawing.SendCommand("-layer" & vbCr & "plot" & vbCr & "P" & vbCr & substrLayerName & vbCr & vbCr)
    End Sub
    ''' <summary>
    ''' Adds the layer to the viewport's frozen-layer list kept in its "ACAD" extended data, and
    ''' returns early if the name is already listed. Example: with 1003 entries at indices 5 and 6,
    ''' the free seat is 7. The name goes at 7, indices 8 and 9 become 1002 "}", and the arrays end
    ''' at index 9.
    ''' </summary>
    Public Shared Sub LayVPFrz(ByVal substrLayerName As String)

        'Reset ActivePViewport > XData
        Dim pXdataTypes As Object
        Dim pXdataVals As Object

        Dim intFirstFreeSeat As Integer = 0
        Dim intLoopCounter As Integer
        Dim varVPRes As Object = TALNOTIX.ThisDrawing.ActivePViewport
        With varVPRes
            .GetXData("ACAD", pXdataTypes, pXdataVals)
        End With


        For intLoopCounter = LBound(pXdataTypes) To UBound(pXdataTypes)
            ' In extended data, group code 1003 holds a layer name and 1002 holds a control brace.
            ' The seat is therefore placed just after the last layer-name entry.
            If pXdataTypes(intLoopCounter) = 1003 Then
                intFirstFreeSeat = intLoopCounter + 1
                If pXdataVals(intLoopCounter) = substrLayerName Then Exit Sub
            End If
        Next

        ' With no layer-name entries, the seat falls back to the index before the last 1002 entry.
        ' The value already at that index is overwritten.
        If intFirstFreeSeat = 0 Then
            For intLoopCounter = LBound(pXdataTypes) To UBound(pXdataTypes)
                If pXdataTypes(intLoopCounter) = 1002 Then
                    intFirstFreeSeat = intLoopCounter - 1
                End If
            Next
        End If

        pXdataTypes(intFirstFreeSeat) = 1003
        pXdataVals(intFirstFreeSeat) = substrLayerName
        ' ReDim Preserve sets the upper bound, so any elements after the new seat are dropped
        ' before the two closing braces are written.
        ReDim Preserve pXdataTypes(intFirstFreeSeat + 1)
        ReDim Preserve pXdataVals(intFirstFreeSeat + 1)
        pXdataTypes(intFirstFreeSeat + 1) = 1002

        pXdataVals(intFirstFreeSeat + 1) = "}"


        ReDim Preserve pXdataTypes(intFirstFreeSeat + 2)
        ReDim Preserve pXdataVals(intFirstFreeSeat + 2)
        pXdataTypes(intFirstFreeSeat + 2) = 1002

        pXdataVals(intFirstFreeSeat + 2) = "}"

        With varVPRes
            .SetXData(pXdataTypes, pXdataVals)
        End With


        'kill then refresh the viewport
        TALNOTIX.ThisDrawing.MSpace = False
        varVPRes.Display(False)
        varVPRes.Display(True)
        ' Model space is switched on afterwards whatever state the drawing was in before the call.
        TALNOTIX.ThisDrawing.MSpace = True

    End Sub

    ''' <summary>
    ''' VPLAYER "F" freezes the layer, and "C" limits the change to the current viewport.
    ''' </summary>
    Public Shared Sub LayVpFreezeViaFilter(ByVal substrLayerName As String)
        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "F" & vbCr & substrLayerName & vbCr & "C" & vbCr & vbCr)
    End Sub

    Public Shared Sub LayFrzExceptCurrentLayout(ByVal substrLayerName As String)
        ' Freezes the layer in all viewports, then thaws it in the current one, so only the
        ' current viewport keeps it visible. LayThawExceptCurrentLayout does the reverse.
        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "F" & vbCr & substrLayerName & _
                                    vbCr & "ALL" & vbCr & "T" & vbCr & substrLayerName & vbCr & "C" & vbCr & vbCr)
    End Sub
    Public Shared Sub LayThawExceptCurrentLayout(ByVal substrLayerName As String)
        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "T" & vbCr & substrLayerName & _
                                    vbCr & "ALL" & vbCr & "F" & vbCr & substrLayerName & vbCr & "C" & vbCr & vbCr)
    End Sub
    Public Shared Sub LayThawAllVP(ByVal substrLayerName As String)
        ' "A" applies the thaw, and in LayFreezeAllVP the freeze, to all viewports.
        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "T" & vbCr & substrLayerName & vbCr & "A" & vbCr & vbCr)
    End Sub
    Public Shared Sub LayFreezeAllVP(ByVal substrLayerName As String)
        ' Shows the layer name in a message box before the command is sent.
        MsgBox(substrLayerName)
        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "F" & vbCr & substrLayerName & vbCr & "A" & vbCr & vbCr)
    End Sub

    Public Shared Sub LayThawVP(ByVal substrLayerName As String)
        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "T" & vbCr & substrLayerName & vbCr & "C" & vbCr & vbCr)
    End Sub

    Public Shared Sub LayColorVP(ByVal substrLayerName As String, ByVal subColor As Integer)
        ' The integer colour is turned into text by implicit conversion when concatenated into the
        ' command.
        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "C" & vbCr & subColor & vbCr & substrLayerName & vbCr & "C" & vbCr & vbCr)
    End Sub
    ''' <summary>
    ''' Assigns a plot style to the layer in the current viewport. It returns False only when Err
    ''' holds the one error number tested below. Any other error is cleared and True is returned.
    ''' </summary>
    Public Shared Function PlotStyleVP(ByVal substrLayerName As String, ByVal subPStyle As String) As Boolean

        PlotStyleVP = True

        On Error Resume Next

        TALNOTIX.ThisDrawing.SendCommand("VPLAYER" & vbCr & "PS" & vbCr & subPStyle & vbCr & substrLayerName & vbCr & "C" & vbCr & vbCr)

        If Err.Number = -2145386476 Then
            MsgBox("that plot style does not exist")
            PlotStyleVP = False
        End If

        Err.Clear()

    End Function


End Class
