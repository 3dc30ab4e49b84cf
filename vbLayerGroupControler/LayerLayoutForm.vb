Public Class LayerLayoutForm
    Public LayoutToAdd As String
    Public LayoutToRemove As String
    Private Sub LayerLayoutForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub CommandButton2_Click(sender As Object, e As EventArgs) Handles CommandButton2.Click
        Me.Hide()
    End Sub

    Private Sub CommandButton1_Click(sender As Object, e As EventArgs) Handles CommandButton1.Click
        ' Cancel empties the change list, so the caller visits no layout.
        LayoutsToChangelist.Items.Clear()
        Me.Hide()
    End Sub

    Private Sub CommandButton6_Click(sender As Object, e As EventArgs) Handles CommandButton6.Click
        ' need to remove all items from the change list

        For i As Integer = LayoutsToChangelist.Items.Count - 1 To 0 Step -1
            ' Removing from the last index down keeps the remaining indices valid.
            LayoutsToChangelist.Items.RemoveAt(i)
        Next
        LayoutsToChangelist.ClearSelected()

    End Sub

    Private Sub CommandButton5_Click(sender As Object, e As EventArgs) Handles CommandButton5.Click

        'the selected Index in the changeList is removed
        FormLayerGroupController.ChangeListCount = LayoutsToChangelist.Items.Count 'change the name coz i am confusing myself.
        If FormLayerGroupController.ChangeListCount = 0 Then
            Exit Sub
        End If
        If LayoutsToChangelist.SelectedIndex = -1 Then
        Else
            LayoutsToChangelist.Items.RemoveAt(LayoutsToChangelist.SelectedIndex) ' select the item and remove it
        End If
    End Sub

    Private Sub CommandButton4_Click(sender As Object, e As EventArgs) Handles CommandButton4.Click
        'add the drawing layouts to the change list
        ' remove the layouts to the changelist


        For i As Integer = LayoutsToChangelist.Items.Count - 1 To 0 Step -1
            LayoutsToChangelist.Items.RemoveAt(i)
        Next
        LayoutsToChangelist.ClearSelected()


        'transfer every item in the Layout Name List to the Changelist
        Dim s As Integer = LayoutsInDWGList.Items.Count
        ' The change list was just cleared, so it ends up matching the drawing list item for item.
        For i As Integer = 0 To s - 1
            Dim Extractitem = LayoutsInDWGList.Items.Item(i)
            LayoutsToChangelist.Items.Add(Extractitem)
        Next

    End Sub

    Private Sub CommandButton3_Click(sender As Object, e As EventArgs) Handles CommandButton3.Click


        Dim contains As Boolean
        Dim l As Integer = LayoutsToChangelist.Items.Count
        ' contains starts False, so an empty change list takes the layout picked; a name already
        ' listed, or no layout picked, is skipped.
        For n As Integer = 0 To l - 1
            Dim fetcheditem = LayoutsToChangelist.Items.Item(n)
            If LayoutToAdd = fetcheditem Then
                contains = True
                Exit For
            Else
                contains = False
            End If
        Next

        If contains = False AndAlso LayoutToAdd <> "" Then
            LayoutsToChangelist.Items.Add(LayoutToAdd)
        Else
        End If

    End Sub

    Private Sub LayoutsInDWGList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LayoutsInDWGList.SelectedIndexChanged

        ' The >>> button adds whatever text this keeps from the last selection.
        LayoutToAdd = LayoutsInDWGList.Text


    End Sub
End Class
