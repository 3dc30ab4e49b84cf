''' <summary>
''' A form that gathers a layer-group command and the lists of layer groups and xrefs it applies to,
''' and exposes every setting through Shared properties, so there is one set of values however many
''' instances exist. Selecting an item in GroupsAvailableList or XrefsInDwgList records it in
''' GroupToAdd or XrefToAdd. The add buttons then copy that value into GroupsToChangeList or
''' XREFsToChangeList, skipping duplicates. Each command button writes a keyword into
''' GroupControlCommand and hides the form rather than closing it, so the form object and its
''' controls keep their state. The reset buttons empty the target list boxes and the matching change
''' lists and clear the matching exists flag.
''' </summary>
Public Class FormLayerGroupController
    ''' <summary>
    ''' Exposed through strStringArray; none of this form's handlers read or write it, so its
    ''' contents come only through that property.
    ''' </summary>
    Private Shared objStrStringArray As AppendingStringList = New AppendingStringList
    Private Shared objStrTestArray As AppendingStringList = New AppendingStringList


    ''' <summary>
    ''' GroupToAdd is written on every selection change in GroupsAvailableList; strGroupToRemove has
    ''' no writer among this form's handlers.
    ''' </summary>
    Private Shared strGroupToAdd As String
    Private Shared strGroupToRemove As String
    Private Shared strLayerString As String
    Private Shared booExcludeXrefs As Boolean
    Private Shared booIsTfsKeyWord As Boolean
    Private Shared strTfsKeyWord As String
    ''' <summary>
    ''' Holds the keyword of the last command button clicked, or an empty string after
    ''' CommandButton1; it is never cleared when the form is shown again.
    ''' </summary>
    Private Shared strGroupControlCommand As String
    Private Shared booAffectPaperSpace As Boolean
    Private Shared booAffectModelSpace As Boolean
    Private Shared strXrefToAdd As String
    Private Shared strXrefToRemove As String
    Private Shared strCallingFunction As String
    Private Shared booOverrideSpaceDefault As Boolean

    ''' <summary>
    ''' Change lists that this form only ever empties, never fills; they are emptied in place, so
    ''' any reference taken earlier through ChangeListArray or ChangeXrefArray sees the same, now
    ''' empty, object.
    ''' </summary>
    Private Shared strChangeListArray As AppendingStringList = New AppendingStringList
    Private Shared strChangeXrefArray As AppendingStringList = New AppendingStringList
    ''' <summary>
    ''' Set to False by each reset that empties the matching change list; no handler here sets it to
    ''' True.
    ''' </summary>
    Private Shared booGroupListExists As Boolean
    Private Shared booXrefListExists As Boolean
    Private Shared booShowString As Boolean
    Private Shared booLGFValid As Boolean

    ''' <summary>
    ''' These have no access modifier, which in a class makes them Private; they hold the list-box
    ''' count taken at the moment an item was last removed.
    ''' </summary>
    Shared iChangeListCount As Int32
    Shared iChangeXrefListCount As Int32

    Public Shared Property GroupToAdd() As String
        Get
            Return strGroupToAdd
        End Get
        Set(ByVal value As String)
            strGroupToAdd = value
        End Set
    End Property
    Public Shared Property GroupToRemove() As String
        Get
            Return strGroupToRemove
        End Get
        Set(ByVal value As String)
            strGroupToRemove = value
        End Set
    End Property
    Public Shared Property LayerString() As String
        Get
            Return strLayerString
        End Get
        Set(ByVal value As String)
            strLayerString = value
        End Set
    End Property
    Public Shared Property ExcludeXrefs() As Boolean
        Get
            Return booExcludeXrefs
        End Get
        Set(ByVal value As Boolean)
            booExcludeXrefs = value
        End Set
    End Property
    Public Shared Property IsTfsKeyWord() As Boolean
        Get
            Return booIsTfsKeyWord
        End Get
        Set(ByVal value As Boolean)
            booIsTfsKeyWord = value
        End Set
    End Property
    Public Shared Property TfsKeyWord() As String
        Get
            Return strTfsKeyWord
        End Get
        Set(ByVal value As String)
            strTfsKeyWord = value
        End Set
    End Property
    Public Shared Property GroupControlCommand() As String
        Get
            Return strGroupControlCommand
        End Get
        Set(ByVal value As String)
            strGroupControlCommand = value
        End Set
    End Property
    ''' <summary>
    ''' The setter swaps the shared list object itself, so a caller that kept the old reference
    ''' keeps working on the old list.
    ''' </summary>
    Public Shared Property strStringArray() As AppendingStringList
        Get
            Return objStrStringArray
        End Get
        Set(ByVal value As AppendingStringList)
            objStrStringArray = value
        End Set
    End Property
    Public Shared Property StrTestArray() As AppendingStringList
        Get
            ' Assigning to the property's own name sets its return value in VB, so this getter
            ' returns objStrTestArray just as a Return would.
            StrTestArray = objStrTestArray
        End Get
        Set(ByVal value As AppendingStringList)
            objStrTestArray = value
        End Set
    End Property
    Public Shared Property AffectPaperSpace() As Boolean
        Get
            Return booAffectPaperSpace
        End Get
        Set(ByVal value As Boolean)
            booAffectPaperSpace = value
        End Set
    End Property
    Public Shared Property AffectModelSpace() As Boolean
        Get
            Return booAffectModelSpace
        End Get
        Set(ByVal value As Boolean)
            booAffectModelSpace = value
        End Set
    End Property
    Public Shared Property XrefToAdd() As String
        Get
            Return strXrefToAdd
        End Get
        Set(ByVal value As String)
            strXrefToAdd = value
        End Set
    End Property
    Public Shared Property XrefToRemove() As String
        Get
            Return strXrefToRemove
        End Get
        Set(ByVal value As String)
            strXrefToRemove = value
        End Set
    End Property
    Public Shared Property CallingFunction() As String
        Get
            Return strCallingFunction
        End Get
        Set(ByVal value As String)
            strCallingFunction = value
        End Set
    End Property
    Public Shared Property OverrideSpaceDefault() As Boolean
        Get
            Return booOverrideSpaceDefault
        End Get
        Set(ByVal value As Boolean)
            booOverrideSpaceDefault = value
        End Set
    End Property
    Public Shared Property ChangeListArray() As AppendingStringList
        Get
            Return strChangeListArray
        End Get
        Set(ByVal value As AppendingStringList)
            strChangeListArray = value
        End Set
    End Property
    Public Shared Property ChangeXrefArray() As AppendingStringList
        Get
            Return strChangeXrefArray
        End Get
        Set(ByVal value As AppendingStringList)
            strChangeXrefArray = value
        End Set
    End Property
    Public Shared Property GroupListExists() As Boolean
        Get
            Return booGroupListExists
        End Get
        Set(ByVal value As Boolean)
            booGroupListExists = value
        End Set
    End Property
    Public Shared Property XrefListExists() As Boolean
        Get
            Return booXrefListExists
        End Get
        Set(ByVal value As Boolean)
            booXrefListExists = value
        End Set
    End Property
    Public Shared Property ShowString() As Boolean
        Get
            Return booShowString
        End Get
        Set(ByVal value As Boolean)
            booShowString = value
        End Set
    End Property
    Public Shared Property LGFValid() As Boolean
        Get
            Return booLGFValid
        End Get
        Set(ByVal value As Boolean)
            booLGFValid = value
        End Set
    End Property
    ''' <summary>
    ''' Written by CommandButton5 with the count before removal, so after removing one of 4 items it
    ''' still reads 4.
    ''' </summary>
    Public Shared Property ChangeListCount() As Int32
        Get
            Return iChangeListCount
        End Get
        Set(ByVal value As Int32)
            iChangeListCount = value
        End Set
    End Property
    Public Shared Property ChangeXrefListCount() As Int32
        Get
            Return iChangeXrefListCount
        End Get
        Set(ByVal value As Int32)
            iChangeXrefListCount = value
        End Set
    End Property
    Dim j As Integer

    Private Sub FormLayerGroupController_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Clears GroupControlCommand and hides the form, so no layer command runs.
    ''' </summary>
    Private Sub CommandButton1_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton1.Click
        ' An empty string here is how a reader of GroupControlCommand can tell that no command was
        ' chosen.
        GroupControlCommand = ""
        Me.Hide()
    End Sub

    Private Sub CommandButton13_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton13.Click
        ' Every command handler below follows this pattern: the keyword is stored before Hide, so
        ' the value is already in place by the time the hidden form is seen to be gone.
        GroupControlCommand = "VPTHWSEL"
        Me.Hide()
    End Sub

    Private Sub CommandButton14_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton14.Click
        GroupControlCommand = "VPFRZSEL"
        Me.Hide()
    End Sub

    Private Sub CommandButton20_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton20.Click
        GroupControlCommand = "LOCK"
        Me.Hide()
    End Sub

    Private Sub CommandButton21_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton21.Click
        GroupControlCommand = "UNLOCK"
        Me.Hide()
    End Sub


    Private Sub CommandButton18_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton18.Click
        GroupControlCommand = "PLOT"
        Me.Hide()
    End Sub

    Private Sub CommandButton16_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton16.Click
        GroupControlCommand = "NOPLOT"
        Me.Hide()
    End Sub
    Private Sub CommandButton15_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton15.Click
        GroupControlCommand = "THW"
        Me.Hide()

    End Sub

    Private Sub CommandButton9_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton9.Click
        GroupControlCommand = "FRZ"
        Me.Hide()
    End Sub

    Private Sub cbThawVP_Click(sender As System.Object, e As System.EventArgs) Handles cbThawVP.Click
        GroupControlCommand = "VPTHW"
        Me.Hide()
    End Sub
    Private Sub CbThawExceptVP_Click(sender As System.Object, e As System.EventArgs) Handles CbThawExceptVP.Click
        GroupControlCommand = "VPTHAWnoC"
        Me.Hide()
    End Sub
    Private Sub CommandButton11_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton11.Click
        GroupControlCommand = "THWallVP"
        Me.Hide()
    End Sub
    Private Sub cbVP_Click(sender As System.Object, e As System.EventArgs) Handles cbVP.Click
        GroupControlCommand = "VPFRZ"
        Me.Hide()
    End Sub
    Private Sub CommandButton10_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton10.Click
        GroupControlCommand = "VPFRZnoC"
        Me.Hide()
    End Sub

    Private Sub CbFreezeAllVps_Click(sender As System.Object, e As System.EventArgs) Handles CbFreezeAllVps.Click
        GroupControlCommand = "FRZallVP"
        Me.Hide()
    End Sub

    Private Sub CommandButton8_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton8.Click
        GroupControlCommand = "ON"
        Me.Hide()
    End Sub

    Private Sub CommandButton7_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton7.Click
        GroupControlCommand = "OFF"
        Me.Hide()
    End Sub

    Private Sub CommandButton12_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton12.Click
        GroupControlCommand = "ISO"
        Me.Hide()
    End Sub
    Private Sub CommandButton22_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton22.Click
        GroupControlCommand = "WORKNOPLOT"
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Mirrors the check box into ExcludeXrefs; because CommandButton17 sets Checked to False, this
    ''' handler also runs during a full reset and sets ExcludeXrefs to False when the box was
    ''' checked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ExcludeXrefs = True
        Else
            ExcludeXrefs = False
        End If
    End Sub

    ''' <summary>
    ''' Same mirroring as CheckBox1, for ShowString; it is also reset by CommandButton17.
    ''' </summary>
    Private Sub checkShowString_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkShowString.CheckedChanged
        If checkShowString.Checked = True Then
            ShowString = True
        Else
            ShowString = False
        End If
    End Sub
    Private Sub CommandButton19_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton19.Click
        ' Each click builds a new help form and shows it modelessly, so several copies can be open
        ' at once.
        Dim objLayerGroupHelp As New LgfHelpForm()
        objLayerGroupHelp.Show()
    End Sub
    Private Sub CommandButton17_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton17.Click
        ' Full reset of both target lists, the text and combo inputs, the check boxes, and the
        ' change lists; it leaves GroupControlCommand, the option buttons and OverrideSpaceDefault
        ' unchanged.
        Dim i As Int32
        ' The loop bound is evaluated once, so removing index 0 Count times empties the list; with
        ' 3 items, i = 0, 1 and 2 each remove the current front item.
        For i = 0 To (GroupsToChangeList.Items.Count - 1)
            GroupsToChangeList.Items.RemoveAt(0)
        Next
        GroupsToChangeList.ClearSelected()
        Dim j As Int32
        For j = 0 To (XREFsToChangeList.Items.Count - 1)
            XREFsToChangeList.Items.RemoveAt(0)
        Next
        XREFsToChangeList.ClearSelected()
        tbNorthNumber.Text = ""
        ComboBoxNorthLevel.Text = ""
        TbIndexNUmber.Text = ""
        ComboBoxIndexLevel.Text = ""
        TbRev.Text = ""
        ComboBoxIndexType.Text = ""
        ComboBoxlevel.Text = ""
        ComboBoxNorthType.Text = ""
        ComboBoxScaleLevel.Text = ""
        TbScale.Text = ""
        ComboBoxScaleType.Text = ""
        TbScale2Number.Text = ""

        ' Unchecking a box fires its CheckedChanged handler only when it was checked, which is how
        ' ExcludeXrefs and ShowString are cleared here.
        CheckNorth.Checked = False
        CheckRev.Checked = False
        CheckScale.Checked = False
        CheckBoxLevelAsSuffixOnly.Checked = False
        CheckIndexOutline.Checked = False
        CheckScale2.Checked = False
        CheckLevel.Checked = False
        CheckBoxScaleAsSuffixOnly.Checked = False
        CheckBox1.Checked = False
        checkShowString.Checked = False

        ' RemoveRange(0, Count) empties the lists without replacing the objects, and it is also
        ' safe when they are already empty.
        ChangeListArray.RemoveRange(0, ChangeListArray.Count)
        ChangeXrefArray.RemoveRange(0, ChangeXrefArray.Count)

        GroupListExists = False
        XrefListExists = False

    End Sub


    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked as well as the one being checked, so any
    ''' change of space sets the override. Nothing in this form sets it back to False.
    ''' </summary>
    Private Sub optionModel_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optionModel.CheckedChanged
        OverrideSpaceDefault = True
    End Sub

    Private Sub optionModelAndPaper_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optionModelAndPaper.CheckedChanged
        OverrideSpaceDefault = True
    End Sub

    Private Sub OptionPaper_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OptionPaper.CheckedChanged
        OverrideSpaceDefault = True
    End Sub

    Private Sub CommandButton6_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton6.Click
        ' Resets only the group side: the target list box, ChangeListArray and GroupListExists;
        ' the xref side is untouched.
        Dim i As Int32
        For i = 0 To (GroupsToChangeList.Items.Count - 1)
            GroupsToChangeList.Items.RemoveAt(0)
        Next
        GroupsToChangeList.ClearSelected()
        ChangeListArray.RemoveRange(0, ChangeListArray.Count)
        GroupListExists = False
    End Sub

    Private Sub CommandButton5_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton5.Click

        ' The count is recorded before the early exits, so ChangeListCount is updated even when
        ' nothing is removed.
        ChangeListCount = GroupsToChangeList.Items.Count

        If ChangeListCount = 0 Then
            Exit Sub
        End If
        ' With no selection SelectedIndex is -1 and nothing is removed; only the list box changes,
        ' and ChangeListArray keeps whatever it held.
        If GroupsToChangeList.SelectedIndex = -1 Then
            Exit Sub
        Else
            GroupsToChangeList.Items.RemoveAt(GroupsToChangeList.SelectedIndex)
        End If
    End Sub

    Private Sub CommandButton4_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton4.Click
        ' Replaces the target list with every available group in the same order; clearing first is
        ' what keeps repeated clicks from duplicating entries. GroupListExists is not touched.
        Dim i As Int32
        For i = 0 To (GroupsToChangeList.Items.Count - 1)
            GroupsToChangeList.Items.RemoveAt(0)
        Next
        GroupsToChangeList.ClearSelected()
        Dim intCount As Int32 = GroupsAvailableList.Items.Count
        Dim itemText As Object
        For i = 0 To (intCount - 1)
            itemText = GroupsAvailableList.Items(i)
            GroupsToChangeList.Items.Add(itemText)
        Next


    End Sub

    ''' <summary>
    ''' Adds the last layer group selected in the left list, unless the target already contains it or
    ''' no group is selected.
    ''' </summary>
    Private Sub CommandButton3_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton3.Click
        Dim boolResult As Boolean
        Dim intCount As Int32 = GroupsToChangeList.Items.Count
        Dim itemText As Object
        Dim i As Int32
        ' boolResult starts False and the loop stops at the first match; with GroupsToChangeList
        ' holding A and B, GroupToAdd = "B" matches at i = 1, while "C" finds no match and is
        ' appended after B.
        For i = 0 To (intCount - 1)
            itemText = GroupsToChangeList.Items(i)
            ' A String is compared with an Object item here, which VB resolves at run time as a
            ' string comparison.
            If GroupToAdd = itemText Then
                boolResult = True
                Exit For
            Else
                boolResult = False
            End If
        Next

        ' The empty-string test covers a cleared selection, because GroupToAdd becomes "" when
        ' nothing is selected in GroupsAvailableList.
        If boolResult = False AndAlso GroupToAdd <> "" Then
            GroupsToChangeList.Items.Add(GroupToAdd)
        Else

        End If

    End Sub
    Private Sub cbXrefRemoveAll_Click(sender As System.Object, e As System.EventArgs) Handles cbXrefRemoveAll.Click
        ' The xref counterpart of CommandButton6: it empties XREFsToChangeList and ChangeXrefArray
        ' and clears XrefListExists.
        Dim j As Int32
        For j = 0 To (XREFsToChangeList.Items.Count - 1)
            XREFsToChangeList.Items.RemoveAt(0)
        Next
        XREFsToChangeList.ClearSelected()
        ChangeXrefArray.RemoveRange(0, ChangeXrefArray.Count)
        XrefListExists = False
    End Sub

    Private Sub cbXrefRemove_Click(sender As System.Object, e As System.EventArgs) Handles cbXrefRemove.Click
        ' As in CommandButton5, the count is stored before the checks, and only the list box loses
        ' the item; ChangeXrefArray is unchanged.
        ChangeXrefListCount = XREFsToChangeList.Items.Count

        If ChangeXrefListCount = 0 Then
            Exit Sub
        End If
        If XREFsToChangeList.SelectedIndex = -1 Then
            Exit Sub
        Else
            XREFsToChangeList.Items.RemoveAt(XREFsToChangeList.SelectedIndex)
        End If

    End Sub

    Private Sub cbXrefMoveAll_Click(sender As System.Object, e As System.EventArgs) Handles cbXrefMoveAll.Click
        ' The same counter is reused for the clear loop and the copy loop; each For resets it, so
        ' the reuse is harmless.
        Dim l As Int32
        For l = 0 To (XREFsToChangeList.Items.Count - 1)
            XREFsToChangeList.Items.RemoveAt(0)
        Next
        XREFsToChangeList.ClearSelected()
        ' intCount is read once, so the copy takes exactly the items XrefsInDwgList held when the
        ' loop began.
        Dim intCount As Int32 = XrefsInDwgList.Items.Count
        Dim itemText As Object
        For l = 0 To (intCount - 1)
            itemText = XrefsInDwgList.Items(l)
            XREFsToChangeList.Items.Add(itemText)
        Next
    End Sub

    Private Sub cbXrefMove_Click(sender As System.Object, e As System.EventArgs) Handles cbXrefMove.Click
        ' Duplicate check identical to CommandButton3, but driven by XrefToAdd and
        ' XREFsToChangeList.
        Dim boolResult As Boolean
        Dim intCount As Int32 = XREFsToChangeList.Items.Count
        Dim itemText As Object
        Dim i As Int32
        For i = 0 To (intCount - 1)
            itemText = XREFsToChangeList.Items(i)
            If XrefToAdd = itemText Then
                boolResult = True
                Exit For
            Else
                boolResult = False
            End If
        Next

        ' An empty XrefToAdd, left when the XrefsInDwgList selection is cleared, adds nothing.
        If boolResult = False AndAlso XrefToAdd <> "" Then
            XREFsToChangeList.Items.Add(XrefToAdd)
        Else

        End If
    End Sub

    Private Sub GroupsAvailableList_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles GroupsAvailableList.SelectedIndexChanged
        ' ListBox.Text gives the selected item's text, or an empty string when the selection is
        ' cleared. GroupToAdd therefore keeps only the most recent selection.
        GroupToAdd = Me.GroupsAvailableList.Text



    End Sub

    Private Sub XrefsInDwgList_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles XrefsInDwgList.SelectedIndexChanged
        ' As with GroupToAdd, only the latest selection is kept, and it becomes "" when the
        ' selection is cleared.
        XrefToAdd = Me.XrefsInDwgList.Text
    End Sub
End Class

''' <summary>
''' The pattern and change lists are written by index: setting the item at Count appends it, a
''' lower index overwrites.
''' </summary>
Public Class AppendingStringList
    Inherits List(Of String)
    ''' <summary>
    ''' Shadows hides the base indexer only for references typed as AppendingStringList; through a
    ''' List(Of String) or IList reference the base setter runs, and that setter rejects index =
    ''' Count.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As String
        Get
            Return MyBase.Item(index)
        End Get
        Set(ByVal value As String)
            ' For a list of 2 items, setting index 2 appends, making Count 3, while index 0
            ' overwrites; index 5 falls through to the base setter, which throws
            ' ArgumentOutOfRangeException.
            If index = Count Then
                Add(value)
            Else
                MyBase.Item(index) = value
            End If
        End Set
    End Property
End Class
