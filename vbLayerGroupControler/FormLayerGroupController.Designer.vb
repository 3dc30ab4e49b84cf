<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLayerGroupController
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbXrefRemoveAll = New System.Windows.Forms.Button()
        Me.XrefsInDwgList = New System.Windows.Forms.ListBox()
        Me.cbXrefRemove = New System.Windows.Forms.Button()
        Me.CommandButton1 = New System.Windows.Forms.Button()
        Me.XREFsToChangeList = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbXrefMoveAll = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbXrefMove = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CommandButton6 = New System.Windows.Forms.Button()
        Me.GroupsAvailableList = New System.Windows.Forms.ListBox()
        Me.CommandButton5 = New System.Windows.Forms.Button()
        Me.GroupsToChangeList = New System.Windows.Forms.ListBox()
        Me.CommandButton4 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CommandButton3 = New System.Windows.Forms.Button()
        Me.CommandButton19 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxlevel = New System.Windows.Forms.ComboBox()
        Me.CheckLevel = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLevelAsSuffixOnly = New System.Windows.Forms.CheckBox()
        Me.CheckBoxScaleAsSuffixOnly = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TbScale2Number = New System.Windows.Forms.TextBox()
        Me.CheckScale2 = New System.Windows.Forms.CheckBox()
        Me.ComboBoxIndexType = New System.Windows.Forms.ComboBox()
        Me.TbIndexNUmber = New System.Windows.Forms.TextBox()
        Me.ComboBoxIndexLevel = New System.Windows.Forms.ComboBox()
        Me.CheckIndexOutline = New System.Windows.Forms.CheckBox()
        Me.ComboBoxNorthType = New System.Windows.Forms.ComboBox()
        Me.tbNorthNumber = New System.Windows.Forms.TextBox()
        Me.ComboBoxNorthLevel = New System.Windows.Forms.ComboBox()
        Me.CheckNorth = New System.Windows.Forms.CheckBox()
        Me.TbRev = New System.Windows.Forms.TextBox()
        Me.CheckRev = New System.Windows.Forms.CheckBox()
        Me.ComboBoxScaleType = New System.Windows.Forms.ComboBox()
        Me.TbScale = New System.Windows.Forms.TextBox()
        Me.ComboBoxScaleLevel = New System.Windows.Forms.ComboBox()
        Me.CheckScale = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CommandButton17 = New System.Windows.Forms.Button()
        Me.CommandButton22 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CommandButton16 = New System.Windows.Forms.Button()
        Me.CommandButton18 = New System.Windows.Forms.Button()
        Me.CommandButton21 = New System.Windows.Forms.Button()
        Me.CommandButton20 = New System.Windows.Forms.Button()
        Me.CommandButton15 = New System.Windows.Forms.Button()
        Me.CommandButton9 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CommandButton11 = New System.Windows.Forms.Button()
        Me.CbThawExceptVP = New System.Windows.Forms.Button()
        Me.cbThawVP = New System.Windows.Forms.Button()
        Me.CbFreezeAllVps = New System.Windows.Forms.Button()
        Me.CommandButton10 = New System.Windows.Forms.Button()
        Me.cbVP = New System.Windows.Forms.Button()
        Me.CommandButton12 = New System.Windows.Forms.Button()
        Me.CommandButton7 = New System.Windows.Forms.Button()
        Me.CommandButton8 = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.OptionPaper = New System.Windows.Forms.RadioButton()
        Me.optionModelAndPaper = New System.Windows.Forms.RadioButton()
        Me.optionModel = New System.Windows.Forms.RadioButton()
        Me.CommandButton13 = New System.Windows.Forms.Button()
        Me.CommandButton14 = New System.Windows.Forms.Button()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.checkShowString = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "XREFs in Drawing"
        '
        'cbXrefRemoveAll
        '
        Me.cbXrefRemoveAll.Location = New System.Drawing.Point(245, 222)
        Me.cbXrefRemoveAll.Name = "cbXrefRemoveAll"
        Me.cbXrefRemoveAll.Size = New System.Drawing.Size(91, 36)
        Me.cbXrefRemoveAll.TabIndex = 10
        Me.cbXrefRemoveAll.Text = "ALL <<<"
        Me.cbXrefRemoveAll.UseVisualStyleBackColor = True
        '
        'XrefsInDwgList
        '
        Me.XrefsInDwgList.FormattingEnabled = True
        Me.XrefsInDwgList.Location = New System.Drawing.Point(6, 22)
        Me.XrefsInDwgList.Name = "XrefsInDwgList"
        Me.XrefsInDwgList.Size = New System.Drawing.Size(233, 914)
        Me.XrefsInDwgList.TabIndex = 3
        '
        'cbXrefRemove
        '
        Me.cbXrefRemove.Location = New System.Drawing.Point(245, 180)
        Me.cbXrefRemove.Name = "cbXrefRemove"
        Me.cbXrefRemove.Size = New System.Drawing.Size(91, 36)
        Me.cbXrefRemove.TabIndex = 9
        Me.cbXrefRemove.Text = "<<<"
        Me.cbXrefRemove.UseVisualStyleBackColor = True
        '
        'CommandButton1
        '
        Me.CommandButton1.Location = New System.Drawing.Point(1071, 934)
        Me.CommandButton1.Name = "CommandButton1"
        Me.CommandButton1.Size = New System.Drawing.Size(488, 27)
        Me.CommandButton1.TabIndex = 13
        Me.CommandButton1.Text = "CANCEL"
        Me.CommandButton1.UseVisualStyleBackColor = True
        '
        'XREFsToChangeList
        '
        Me.XREFsToChangeList.FormattingEnabled = True
        Me.XREFsToChangeList.Location = New System.Drawing.Point(342, 22)
        Me.XREFsToChangeList.Name = "XREFsToChangeList"
        Me.XREFsToChangeList.Size = New System.Drawing.Size(233, 914)
        Me.XREFsToChangeList.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cbXrefRemoveAll)
        Me.Panel1.Controls.Add(Me.XrefsInDwgList)
        Me.Panel1.Controls.Add(Me.cbXrefRemove)
        Me.Panel1.Controls.Add(Me.XREFsToChangeList)
        Me.Panel1.Controls.Add(Me.cbXrefMoveAll)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cbXrefMove)
        Me.Panel1.Location = New System.Drawing.Point(5, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(587, 956)
        Me.Panel1.TabIndex = 15
        '
        'cbXrefMoveAll
        '
        Me.cbXrefMoveAll.Location = New System.Drawing.Point(245, 95)
        Me.cbXrefMoveAll.Name = "cbXrefMoveAll"
        Me.cbXrefMoveAll.Size = New System.Drawing.Size(91, 36)
        Me.cbXrefMoveAll.TabIndex = 8
        Me.cbXrefMoveAll.Text = "ALL >>>"
        Me.cbXrefMoveAll.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(339, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "XREFs Layers to Change"
        '
        'cbXrefMove
        '
        Me.cbXrefMove.Location = New System.Drawing.Point(245, 53)
        Me.cbXrefMove.Name = "cbXrefMove"
        Me.cbXrefMove.Size = New System.Drawing.Size(91, 36)
        Me.cbXrefMove.TabIndex = 7
        Me.cbXrefMove.Text = ">>>"
        Me.cbXrefMove.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.CommandButton6)
        Me.Panel2.Controls.Add(Me.GroupsAvailableList)
        Me.Panel2.Controls.Add(Me.CommandButton5)
        Me.Panel2.Controls.Add(Me.GroupsToChangeList)
        Me.Panel2.Controls.Add(Me.CommandButton4)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.CommandButton3)
        Me.Panel2.Location = New System.Drawing.Point(607, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(455, 956)
        Me.Panel2.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(116, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Layer Groups Available"
        '
        'CommandButton6
        '
        Me.CommandButton6.Location = New System.Drawing.Point(179, 222)
        Me.CommandButton6.Name = "CommandButton6"
        Me.CommandButton6.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton6.TabIndex = 10
        Me.CommandButton6.Text = "ALL <<<"
        Me.CommandButton6.UseVisualStyleBackColor = True
        '
        'GroupsAvailableList
        '
        Me.GroupsAvailableList.FormattingEnabled = True
        Me.GroupsAvailableList.Location = New System.Drawing.Point(6, 22)
        Me.GroupsAvailableList.Name = "GroupsAvailableList"
        Me.GroupsAvailableList.Size = New System.Drawing.Size(167, 914)
        Me.GroupsAvailableList.TabIndex = 3
        '
        'CommandButton5
        '
        Me.CommandButton5.Location = New System.Drawing.Point(179, 180)
        Me.CommandButton5.Name = "CommandButton5"
        Me.CommandButton5.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton5.TabIndex = 9
        Me.CommandButton5.Text = "<<<"
        Me.CommandButton5.UseVisualStyleBackColor = True
        '
        'GroupsToChangeList
        '
        Me.GroupsToChangeList.FormattingEnabled = True
        Me.GroupsToChangeList.Location = New System.Drawing.Point(276, 22)
        Me.GroupsToChangeList.Name = "GroupsToChangeList"
        Me.GroupsToChangeList.Size = New System.Drawing.Size(167, 914)
        Me.GroupsToChangeList.TabIndex = 4
        '
        'CommandButton4
        '
        Me.CommandButton4.Location = New System.Drawing.Point(179, 95)
        Me.CommandButton4.Name = "CommandButton4"
        Me.CommandButton4.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton4.TabIndex = 8
        Me.CommandButton4.Text = "ALL >>>"
        Me.CommandButton4.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(273, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(122, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Layer Groups to Change"
        '
        'CommandButton3
        '
        Me.CommandButton3.Location = New System.Drawing.Point(179, 53)
        Me.CommandButton3.Name = "CommandButton3"
        Me.CommandButton3.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton3.TabIndex = 7
        Me.CommandButton3.Text = ">>>"
        Me.CommandButton3.UseVisualStyleBackColor = True
        '
        'CommandButton19
        '
        Me.CommandButton19.Location = New System.Drawing.Point(1505, 27)
        Me.CommandButton19.Name = "CommandButton19"
        Me.CommandButton19.Size = New System.Drawing.Size(50, 36)
        Me.CommandButton19.TabIndex = 18
        Me.CommandButton19.Text = "?..."
        Me.CommandButton19.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.ComboBoxIndexType)
        Me.GroupBox1.Controls.Add(Me.TbIndexNUmber)
        Me.GroupBox1.Controls.Add(Me.ComboBoxIndexLevel)
        Me.GroupBox1.Controls.Add(Me.CheckIndexOutline)
        Me.GroupBox1.Controls.Add(Me.ComboBoxNorthType)
        Me.GroupBox1.Controls.Add(Me.tbNorthNumber)
        Me.GroupBox1.Controls.Add(Me.ComboBoxNorthLevel)
        Me.GroupBox1.Controls.Add(Me.CheckNorth)
        Me.GroupBox1.Controls.Add(Me.TbRev)
        Me.GroupBox1.Controls.Add(Me.CheckRev)
        Me.GroupBox1.Controls.Add(Me.ComboBoxScaleType)
        Me.GroupBox1.Controls.Add(Me.TbScale)
        Me.GroupBox1.Controls.Add(Me.ComboBoxScaleLevel)
        Me.GroupBox1.Controls.Add(Me.CheckScale)
        Me.GroupBox1.Location = New System.Drawing.Point(1068, 77)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(489, 318)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Additional or Alternate Filters"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.CheckBoxScaleAsSuffixOnly)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TbScale2Number)
        Me.GroupBox2.Controls.Add(Me.CheckScale2)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 166)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(459, 142)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.ComboBoxlevel)
        Me.GroupBox3.Controls.Add(Me.CheckLevel)
        Me.GroupBox3.Controls.Add(Me.CheckBoxLevelAsSuffixOnly)
        Me.GroupBox3.Location = New System.Drawing.Point(18, 42)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(420, 90)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(265, 33)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "YOU need to add any wildcards to this string. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If used as a suffix, i'll add a * be" & _
            "fore this string for you"
        '
        'ComboBoxlevel
        '
        Me.ComboBoxlevel.FormattingEnabled = True
        Me.ComboBoxlevel.Location = New System.Drawing.Point(27, 17)
        Me.ComboBoxlevel.Name = "ComboBoxlevel"
        Me.ComboBoxlevel.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxlevel.TabIndex = 13
        '
        'CheckLevel
        '
        Me.CheckLevel.AutoSize = True
        Me.CheckLevel.Location = New System.Drawing.Point(6, 20)
        Me.CheckLevel.Name = "CheckLevel"
        Me.CheckLevel.Size = New System.Drawing.Size(15, 14)
        Me.CheckLevel.TabIndex = 12
        Me.CheckLevel.UseVisualStyleBackColor = True
        '
        'CheckBoxLevelAsSuffixOnly
        '
        Me.CheckBoxLevelAsSuffixOnly.AutoSize = True
        Me.CheckBoxLevelAsSuffixOnly.Location = New System.Drawing.Point(220, 19)
        Me.CheckBoxLevelAsSuffixOnly.Name = "CheckBoxLevelAsSuffixOnly"
        Me.CheckBoxLevelAsSuffixOnly.Size = New System.Drawing.Size(200, 17)
        Me.CheckBoxLevelAsSuffixOnly.TabIndex = 11
        Me.CheckBoxLevelAsSuffixOnly.Text = "use as suffox to selected groups only"
        Me.CheckBoxLevelAsSuffixOnly.UseVisualStyleBackColor = True
        '
        'CheckBoxScaleAsSuffixOnly
        '
        Me.CheckBoxScaleAsSuffixOnly.AutoSize = True
        Me.CheckBoxScaleAsSuffixOnly.Location = New System.Drawing.Point(238, 16)
        Me.CheckBoxScaleAsSuffixOnly.Name = "CheckBoxScaleAsSuffixOnly"
        Me.CheckBoxScaleAsSuffixOnly.Size = New System.Drawing.Size(200, 17)
        Me.CheckBoxScaleAsSuffixOnly.TabIndex = 10
        Me.CheckBoxScaleAsSuffixOnly.Text = "use as suffox to selected groups only"
        Me.CheckBoxScaleAsSuffixOnly.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(99, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "SCALE"
        '
        'TbScale2Number
        '
        Me.TbScale2Number.Location = New System.Drawing.Point(27, 16)
        Me.TbScale2Number.Name = "TbScale2Number"
        Me.TbScale2Number.Size = New System.Drawing.Size(66, 20)
        Me.TbScale2Number.TabIndex = 8
        '
        'CheckScale2
        '
        Me.CheckScale2.AutoSize = True
        Me.CheckScale2.Location = New System.Drawing.Point(6, 19)
        Me.CheckScale2.Name = "CheckScale2"
        Me.CheckScale2.Size = New System.Drawing.Size(15, 14)
        Me.CheckScale2.TabIndex = 7
        Me.CheckScale2.UseVisualStyleBackColor = True
        '
        'ComboBoxIndexType
        '
        Me.ComboBoxIndexType.FormattingEnabled = True
        Me.ComboBoxIndexType.Location = New System.Drawing.Point(328, 122)
        Me.ComboBoxIndexType.Name = "ComboBoxIndexType"
        Me.ComboBoxIndexType.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxIndexType.TabIndex = 15
        '
        'TbIndexNUmber
        '
        Me.TbIndexNUmber.Location = New System.Drawing.Point(256, 125)
        Me.TbIndexNUmber.Name = "TbIndexNUmber"
        Me.TbIndexNUmber.Size = New System.Drawing.Size(50, 20)
        Me.TbIndexNUmber.TabIndex = 14
        '
        'ComboBoxIndexLevel
        '
        Me.ComboBoxIndexLevel.FormattingEnabled = True
        Me.ComboBoxIndexLevel.Location = New System.Drawing.Point(90, 124)
        Me.ComboBoxIndexLevel.Name = "ComboBoxIndexLevel"
        Me.ComboBoxIndexLevel.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxIndexLevel.TabIndex = 13
        '
        'CheckIndexOutline
        '
        Me.CheckIndexOutline.Location = New System.Drawing.Point(15, 111)
        Me.CheckIndexOutline.Name = "CheckIndexOutline"
        Me.CheckIndexOutline.Size = New System.Drawing.Size(88, 49)
        Me.CheckIndexOutline.TabIndex = 12
        Me.CheckIndexOutline.Text = "INDEX OUTLINE"
        Me.CheckIndexOutline.UseVisualStyleBackColor = True
        '
        'ComboBoxNorthType
        '
        Me.ComboBoxNorthType.FormattingEnabled = True
        Me.ComboBoxNorthType.Location = New System.Drawing.Point(328, 88)
        Me.ComboBoxNorthType.Name = "ComboBoxNorthType"
        Me.ComboBoxNorthType.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxNorthType.TabIndex = 11
        '
        'tbNorthNumber
        '
        Me.tbNorthNumber.Location = New System.Drawing.Point(256, 91)
        Me.tbNorthNumber.Name = "tbNorthNumber"
        Me.tbNorthNumber.Size = New System.Drawing.Size(50, 20)
        Me.tbNorthNumber.TabIndex = 10
        '
        'ComboBoxNorthLevel
        '
        Me.ComboBoxNorthLevel.FormattingEnabled = True
        Me.ComboBoxNorthLevel.Location = New System.Drawing.Point(90, 90)
        Me.ComboBoxNorthLevel.Name = "ComboBoxNorthLevel"
        Me.ComboBoxNorthLevel.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxNorthLevel.TabIndex = 9
        '
        'CheckNorth
        '
        Me.CheckNorth.AutoSize = True
        Me.CheckNorth.Location = New System.Drawing.Point(15, 92)
        Me.CheckNorth.Name = "CheckNorth"
        Me.CheckNorth.Size = New System.Drawing.Size(65, 17)
        Me.CheckNorth.TabIndex = 8
        Me.CheckNorth.Text = "NORTH"
        Me.CheckNorth.UseVisualStyleBackColor = True
        '
        'TbRev
        '
        Me.TbRev.Location = New System.Drawing.Point(90, 55)
        Me.TbRev.Name = "TbRev"
        Me.TbRev.Size = New System.Drawing.Size(50, 20)
        Me.TbRev.TabIndex = 6
        '
        'CheckRev
        '
        Me.CheckRev.AutoSize = True
        Me.CheckRev.Location = New System.Drawing.Point(15, 55)
        Me.CheckRev.Name = "CheckRev"
        Me.CheckRev.Size = New System.Drawing.Size(48, 17)
        Me.CheckRev.TabIndex = 4
        Me.CheckRev.Text = "REV"
        Me.CheckRev.UseVisualStyleBackColor = True
        '
        'ComboBoxScaleType
        '
        Me.ComboBoxScaleType.FormattingEnabled = True
        Me.ComboBoxScaleType.Location = New System.Drawing.Point(328, 19)
        Me.ComboBoxScaleType.Name = "ComboBoxScaleType"
        Me.ComboBoxScaleType.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxScaleType.TabIndex = 3
        '
        'TbScale
        '
        Me.TbScale.Location = New System.Drawing.Point(256, 22)
        Me.TbScale.Name = "TbScale"
        Me.TbScale.Size = New System.Drawing.Size(50, 20)
        Me.TbScale.TabIndex = 2
        '
        'ComboBoxScaleLevel
        '
        Me.ComboBoxScaleLevel.FormattingEnabled = True
        Me.ComboBoxScaleLevel.Location = New System.Drawing.Point(90, 21)
        Me.ComboBoxScaleLevel.Name = "ComboBoxScaleLevel"
        Me.ComboBoxScaleLevel.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxScaleLevel.TabIndex = 1
        '
        'CheckScale
        '
        Me.CheckScale.AutoSize = True
        Me.CheckScale.Location = New System.Drawing.Point(15, 23)
        Me.CheckScale.Name = "CheckScale"
        Me.CheckScale.Size = New System.Drawing.Size(60, 17)
        Me.CheckScale.TabIndex = 0
        Me.CheckScale.Text = "SCALE"
        Me.CheckScale.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(1069, 408)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(129, 17)
        Me.CheckBox1.TabIndex = 20
        Me.CheckBox1.Text = "Exclude XREF Layers"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CommandButton17
        '
        Me.CommandButton17.Location = New System.Drawing.Point(1073, 27)
        Me.CommandButton17.Name = "CommandButton17"
        Me.CommandButton17.Size = New System.Drawing.Size(160, 36)
        Me.CommandButton17.TabIndex = 17
        Me.CommandButton17.Text = "CLEAR ALL FIELDS & ADDITIONAL SELECTIONS"
        Me.CommandButton17.UseVisualStyleBackColor = True
        '
        'CommandButton22
        '
        Me.CommandButton22.Location = New System.Drawing.Point(1397, 403)
        Me.CommandButton22.Name = "CommandButton22"
        Me.CommandButton22.Size = New System.Drawing.Size(160, 24)
        Me.CommandButton22.TabIndex = 21
        Me.CommandButton22.Text = "WORK >>> NO PLOT" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CommandButton22.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CommandButton16)
        Me.GroupBox4.Controls.Add(Me.CommandButton18)
        Me.GroupBox4.Controls.Add(Me.CommandButton21)
        Me.GroupBox4.Controls.Add(Me.CommandButton20)
        Me.GroupBox4.Controls.Add(Me.CommandButton15)
        Me.GroupBox4.Controls.Add(Me.CommandButton9)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.CommandButton12)
        Me.GroupBox4.Controls.Add(Me.CommandButton7)
        Me.GroupBox4.Controls.Add(Me.CommandButton8)
        Me.GroupBox4.Location = New System.Drawing.Point(1071, 431)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(484, 266)
        Me.GroupBox4.TabIndex = 22
        Me.GroupBox4.TabStop = False
        '
        'CommandButton16
        '
        Me.CommandButton16.Location = New System.Drawing.Point(360, 215)
        Me.CommandButton16.Name = "CommandButton16"
        Me.CommandButton16.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton16.TabIndex = 20
        Me.CommandButton16.Text = "NO PLOT"
        Me.CommandButton16.UseVisualStyleBackColor = True
        '
        'CommandButton18
        '
        Me.CommandButton18.Location = New System.Drawing.Point(267, 215)
        Me.CommandButton18.Name = "CommandButton18"
        Me.CommandButton18.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton18.TabIndex = 19
        Me.CommandButton18.Text = "PLOT"
        Me.CommandButton18.UseVisualStyleBackColor = True
        '
        'CommandButton21
        '
        Me.CommandButton21.Location = New System.Drawing.Point(115, 215)
        Me.CommandButton21.Name = "CommandButton21"
        Me.CommandButton21.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton21.TabIndex = 18
        Me.CommandButton21.Text = "UNLOCK"
        Me.CommandButton21.UseVisualStyleBackColor = True
        '
        'CommandButton20
        '
        Me.CommandButton20.Location = New System.Drawing.Point(22, 215)
        Me.CommandButton20.Name = "CommandButton20"
        Me.CommandButton20.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton20.TabIndex = 17
        Me.CommandButton20.Text = "LOCK"
        Me.CommandButton20.UseVisualStyleBackColor = True
        '
        'CommandButton15
        '
        Me.CommandButton15.Location = New System.Drawing.Point(22, 153)
        Me.CommandButton15.Name = "CommandButton15"
        Me.CommandButton15.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton15.TabIndex = 16
        Me.CommandButton15.Text = "THAW"
        Me.CommandButton15.UseVisualStyleBackColor = True
        '
        'CommandButton9
        '
        Me.CommandButton9.Location = New System.Drawing.Point(22, 95)
        Me.CommandButton9.Name = "CommandButton9"
        Me.CommandButton9.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton9.TabIndex = 15
        Me.CommandButton9.Text = "FREEZE"
        Me.CommandButton9.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CommandButton11)
        Me.GroupBox5.Controls.Add(Me.CbThawExceptVP)
        Me.GroupBox5.Controls.Add(Me.cbThawVP)
        Me.GroupBox5.Controls.Add(Me.CbFreezeAllVps)
        Me.GroupBox5.Controls.Add(Me.CommandButton10)
        Me.GroupBox5.Controls.Add(Me.cbVP)
        Me.GroupBox5.Location = New System.Drawing.Point(130, 76)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(321, 128)
        Me.GroupBox5.TabIndex = 14
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "These do NOT affect global settings"
        '
        'CommandButton11
        '
        Me.CommandButton11.Location = New System.Drawing.Point(230, 77)
        Me.CommandButton11.Name = "CommandButton11"
        Me.CommandButton11.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton11.TabIndex = 19
        Me.CommandButton11.Text = "THAW IN" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ALL VPs"
        Me.CommandButton11.UseVisualStyleBackColor = True
        '
        'CbThawExceptVP
        '
        Me.CbThawExceptVP.Location = New System.Drawing.Point(109, 77)
        Me.CbThawExceptVP.Name = "CbThawExceptVP"
        Me.CbThawExceptVP.Size = New System.Drawing.Size(106, 41)
        Me.CbThawExceptVP.TabIndex = 18
        Me.CbThawExceptVP.Text = "THAW EXCEPT" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "THIS VP"
        Me.CbThawExceptVP.UseVisualStyleBackColor = True
        '
        'cbThawVP
        '
        Me.cbThawVP.Location = New System.Drawing.Point(14, 77)
        Me.cbThawVP.Name = "cbThawVP"
        Me.cbThawVP.Size = New System.Drawing.Size(78, 41)
        Me.cbThawVP.TabIndex = 17
        Me.cbThawVP.Text = "VP THAW"
        Me.cbThawVP.UseVisualStyleBackColor = True
        '
        'CbFreezeAllVps
        '
        Me.CbFreezeAllVps.Location = New System.Drawing.Point(230, 19)
        Me.CbFreezeAllVps.Name = "CbFreezeAllVps"
        Me.CbFreezeAllVps.Size = New System.Drawing.Size(78, 41)
        Me.CbFreezeAllVps.TabIndex = 16
        Me.CbFreezeAllVps.Text = "FREEZE IN" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ALL VPs"
        Me.CbFreezeAllVps.UseVisualStyleBackColor = True
        '
        'CommandButton10
        '
        Me.CommandButton10.Location = New System.Drawing.Point(109, 19)
        Me.CommandButton10.Name = "CommandButton10"
        Me.CommandButton10.Size = New System.Drawing.Size(106, 41)
        Me.CommandButton10.TabIndex = 15
        Me.CommandButton10.Text = "FREEZE EXCEPT" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "THIS VP"
        Me.CommandButton10.UseVisualStyleBackColor = True
        '
        'cbVP
        '
        Me.cbVP.Location = New System.Drawing.Point(14, 19)
        Me.cbVP.Name = "cbVP"
        Me.cbVP.Size = New System.Drawing.Size(78, 41)
        Me.cbVP.TabIndex = 14
        Me.cbVP.Text = "VP FREEZE"
        Me.cbVP.UseVisualStyleBackColor = True
        '
        'CommandButton12
        '
        Me.CommandButton12.Location = New System.Drawing.Point(303, 19)
        Me.CommandButton12.Name = "CommandButton12"
        Me.CommandButton12.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton12.TabIndex = 13
        Me.CommandButton12.Text = "ISOLATE"
        Me.CommandButton12.UseVisualStyleBackColor = True
        '
        'CommandButton7
        '
        Me.CommandButton7.Location = New System.Drawing.Point(210, 19)
        Me.CommandButton7.Name = "CommandButton7"
        Me.CommandButton7.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton7.TabIndex = 12
        Me.CommandButton7.Text = "OFF"
        Me.CommandButton7.UseVisualStyleBackColor = True
        '
        'CommandButton8
        '
        Me.CommandButton8.Location = New System.Drawing.Point(115, 19)
        Me.CommandButton8.Name = "CommandButton8"
        Me.CommandButton8.Size = New System.Drawing.Size(78, 41)
        Me.CommandButton8.TabIndex = 11
        Me.CommandButton8.Text = "ON"
        Me.CommandButton8.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.GroupBox7)
        Me.GroupBox6.Controls.Add(Me.CommandButton13)
        Me.GroupBox6.Controls.Add(Me.CommandButton14)
        Me.GroupBox6.Location = New System.Drawing.Point(1084, 703)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(459, 128)
        Me.GroupBox6.TabIndex = 23
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "These do NOT affect global settings"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.OptionPaper)
        Me.GroupBox7.Controls.Add(Me.optionModelAndPaper)
        Me.GroupBox7.Controls.Add(Me.optionModel)
        Me.GroupBox7.Location = New System.Drawing.Point(194, 21)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(252, 96)
        Me.GroupBox7.TabIndex = 18
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Space to apply layering"
        '
        'OptionPaper
        '
        Me.OptionPaper.AutoSize = True
        Me.OptionPaper.Location = New System.Drawing.Point(17, 68)
        Me.OptionPaper.Name = "OptionPaper"
        Me.OptionPaper.Size = New System.Drawing.Size(53, 17)
        Me.OptionPaper.TabIndex = 2
        Me.OptionPaper.TabStop = True
        Me.OptionPaper.Text = "Paper"
        Me.OptionPaper.UseVisualStyleBackColor = True
        '
        'optionModelAndPaper
        '
        Me.optionModelAndPaper.Location = New System.Drawing.Point(17, 43)
        Me.optionModelAndPaper.Name = "optionModelAndPaper"
        Me.optionModelAndPaper.Size = New System.Drawing.Size(136, 17)
        Me.optionModelAndPaper.TabIndex = 1
        Me.optionModelAndPaper.TabStop = True
        Me.optionModelAndPaper.Text = "Model and Paper"
        Me.optionModelAndPaper.UseVisualStyleBackColor = True
        '
        'optionModel
        '
        Me.optionModel.AutoSize = True
        Me.optionModel.Location = New System.Drawing.Point(17, 20)
        Me.optionModel.Name = "optionModel"
        Me.optionModel.Size = New System.Drawing.Size(54, 17)
        Me.optionModel.TabIndex = 0
        Me.optionModel.TabStop = True
        Me.optionModel.Text = "Model"
        Me.optionModel.UseVisualStyleBackColor = True
        '
        'CommandButton13
        '
        Me.CommandButton13.Location = New System.Drawing.Point(14, 77)
        Me.CommandButton13.Name = "CommandButton13"
        Me.CommandButton13.Size = New System.Drawing.Size(166, 41)
        Me.CommandButton13.TabIndex = 17
        Me.CommandButton13.Text = "THAW IN SELECTED LAYOUTS..."
        Me.CommandButton13.UseVisualStyleBackColor = True
        '
        'CommandButton14
        '
        Me.CommandButton14.Location = New System.Drawing.Point(14, 19)
        Me.CommandButton14.Name = "CommandButton14"
        Me.CommandButton14.Size = New System.Drawing.Size(166, 41)
        Me.CommandButton14.TabIndex = 14
        Me.CommandButton14.Text = "FREEZE IN SELECTED LAYOUTS..."
        Me.CommandButton14.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.checkShowString)
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Location = New System.Drawing.Point(1089, 843)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(453, 85)
        Me.GroupBox8.TabIndex = 24
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Note"
        '
        'checkShowString
        '
        Me.checkShowString.AutoSize = True
        Me.checkShowString.Location = New System.Drawing.Point(190, 57)
        Me.checkShowString.Name = "checkShowString"
        Me.checkShowString.Size = New System.Drawing.Size(223, 17)
        Me.checkShowString.TabIndex = 1
        Me.checkShowString.Text = "show string that will be passed to autocad"
        Me.checkShowString.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(14, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(426, 63)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "there is a limit of 256 characters that can be sent as a layer name string, anyth" & _
            "ing beyond character 256 will be ignored by autocad." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Just in case you are curiuos:"
        '
        'FormLayerGroupController
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1568, 966)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.CommandButton22)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CommandButton19)
        Me.Controls.Add(Me.CommandButton17)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.CommandButton1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FormLayerGroupController"
        Me.Text = "Layer Group Controller"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbXrefRemoveAll As System.Windows.Forms.Button
    Friend WithEvents XrefsInDwgList As System.Windows.Forms.ListBox
    Friend WithEvents cbXrefRemove As System.Windows.Forms.Button
    Friend WithEvents CommandButton1 As System.Windows.Forms.Button
    Friend WithEvents XREFsToChangeList As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbXrefMoveAll As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbXrefMove As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CommandButton6 As System.Windows.Forms.Button
    Friend WithEvents GroupsAvailableList As System.Windows.Forms.ListBox
    Friend WithEvents CommandButton5 As System.Windows.Forms.Button
    Friend WithEvents GroupsToChangeList As System.Windows.Forms.ListBox
    Friend WithEvents CommandButton4 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CommandButton3 As System.Windows.Forms.Button
    Friend WithEvents CommandButton19 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxScaleType As System.Windows.Forms.ComboBox
    Friend WithEvents TbScale As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxScaleLevel As System.Windows.Forms.ComboBox
    Friend WithEvents CheckScale As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxIndexType As System.Windows.Forms.ComboBox
    Friend WithEvents TbIndexNUmber As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxIndexLevel As System.Windows.Forms.ComboBox
    Friend WithEvents CheckIndexOutline As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxNorthType As System.Windows.Forms.ComboBox
    Friend WithEvents tbNorthNumber As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxNorthLevel As System.Windows.Forms.ComboBox
    Friend WithEvents CheckNorth As System.Windows.Forms.CheckBox
    Friend WithEvents TbRev As System.Windows.Forms.TextBox
    Friend WithEvents CheckRev As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TbScale2Number As System.Windows.Forms.TextBox
    Friend WithEvents CheckScale2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxScaleAsSuffixOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxLevelAsSuffixOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxlevel As System.Windows.Forms.ComboBox
    Friend WithEvents CheckLevel As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CommandButton17 As System.Windows.Forms.Button
    Friend WithEvents CommandButton22 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CommandButton12 As System.Windows.Forms.Button
    Friend WithEvents CommandButton7 As System.Windows.Forms.Button
    Friend WithEvents CbFreezeAllVps As System.Windows.Forms.Button
    Friend WithEvents CommandButton10 As System.Windows.Forms.Button
    Friend WithEvents cbVP As System.Windows.Forms.Button
    Friend WithEvents CommandButton11 As System.Windows.Forms.Button
    Friend WithEvents CbThawExceptVP As System.Windows.Forms.Button
    Friend WithEvents cbThawVP As System.Windows.Forms.Button
    Friend WithEvents CommandButton16 As System.Windows.Forms.Button
    Friend WithEvents CommandButton18 As System.Windows.Forms.Button
    Friend WithEvents CommandButton21 As System.Windows.Forms.Button
    Friend WithEvents CommandButton20 As System.Windows.Forms.Button
    Friend WithEvents CommandButton15 As System.Windows.Forms.Button
    Friend WithEvents CommandButton9 As System.Windows.Forms.Button
    Friend WithEvents CommandButton8 As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CommandButton13 As System.Windows.Forms.Button
    Friend WithEvents CommandButton14 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionPaper As System.Windows.Forms.RadioButton
    Friend WithEvents optionModelAndPaper As System.Windows.Forms.RadioButton
    Friend WithEvents optionModel As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents checkShowString As System.Windows.Forms.CheckBox

End Class
