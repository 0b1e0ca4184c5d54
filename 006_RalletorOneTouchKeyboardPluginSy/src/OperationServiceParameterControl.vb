' Edits a list of Windows service entries, each holding a service display name, an operation and a
' start parameter, kept as rows of a ListView. On load it fills the name combo with the installed
' services' display names in sorted order and restores saved rows from Parameter. The buttons and
' selection handler then edit those rows in place. UpdateParameter writes the rows back as a
' Base64-encoded List(Of String()) plus a one-line summary, so edits persist only once it is
' called.
Imports Ralletor.OneTouchKeyboard.Plugin
Imports System.Collections.Generic
Imports System.ServiceProcess

Public Class OperationServiceParameterControl
    Inherits CommandParameterControl

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
    End Sub

    Public Overrides Sub UpdateParameter()
        'サービス一覧
        Dim serviceList As New List(Of String())
        ' Each row becomes a three-element array in column order (name, operation, start
        ' parameter); the load handler reads the arrays back by those same indexes.
        For Each item As ListViewItem In lvwServiceList.Items
            Dim service As String() = New String(2) {item.SubItems(0).Text, item.SubItems(1).Text, item.SubItems(2).Text}
            serviceList.Add(service)
        Next
        Parameter(OperationServiceParameterKey.ServiceList) = CommandHelper.ToBase64(serviceList)

        ' An empty list still stores an encoded empty ServiceList, but the summary key is removed
        ' instead of being left stale.
        If lvwServiceList.Items.Count = 0 Then
            Parameter.Remove(OperationServiceParameterKey.ServiceListDisplay)
        Else
            Dim serviceItem As ListViewItem = lvwServiceList.Items.Item(0)
            ' The summary puts the operation first, so a first row of "Spooler" with "Start" gives
            ' "Start Spooler"; with three rows it becomes "Start Spooler など (3)".
            Dim serviceDisplay As String = String.Format("{0} {1}", serviceItem.SubItems(1).Text, serviceItem.SubItems(0).Text)
            If lvwServiceList.Items.Count >= 2 Then
                serviceDisplay = String.Format("{0} など ({1})", serviceDisplay, lvwServiceList.Items.Count.ToString)
            End If
            Parameter(OperationServiceParameterKey.ServiceListDisplay) = serviceDisplay
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        Dim result As String = String.Empty

        ' An empty string means the parameters are valid; any other text is the message to show.
        If lvwServiceList.Items.Count = 0 Then
            result = "サービスを一つ以上追加します。"
        End If

        Return result
    End Function

    Private Sub ParameterUserControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim serviceNameList As New List(Of String)
        For Each service As ServiceController In ServiceController.GetServices()
            serviceNameList.Add(service.DisplayName)
        Next
        serviceNameList.Sort()

        cmbServiceName.Items.AddRange(serviceNameList.ToArray)
        ' Assumes cmbOperation already has at least one item, or setting index 0 throws.
        cmbOperation.SelectedIndex = 0
        txtStartParameter.Text = String.Empty

        ' Clearing first keeps a repeated load from duplicating the restored rows.
        lvwServiceList.Items.Clear()
        If Parameter.ContainsKey(OperationServiceParameterKey.ServiceList) Then
            Dim serviceList As List(Of String()) = CommandHelper.FromBase64(Of List(Of String()))(Parameter(OperationServiceParameterKey.ServiceList))
            lvwServiceList.BeginUpdate()
            For Each service As String() In serviceList
                ' Every stored array must have at least three elements, or this indexing throws.
                AddService(service(0), service(1), service(2))
            Next
            lvwServiceList.EndUpdate()
        End If
    End Sub

    Private Sub lvwServiceList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwServiceList.SelectedIndexChanged
        ' Edit and Delete are disabled when nothing is selected, unless serviceUpdating is set.
        If lvwServiceList.SelectedIndices.Count = 0 Then
            If serviceUpdating Then
                Return
            End If
            btnItemEdit.Enabled = False
            btnItemDelete.Enabled = False
        Else
            btnItemEdit.Enabled = True
            btnItemDelete.Enabled = True

            ' Only the first selected row is used, and its values are copied into the inputs so
            ' Edit starts from the current values.
            Dim target As ListViewItem = lvwServiceList.Items(lvwServiceList.SelectedIndices(0))
            cmbServiceName.Text = target.SubItems(0).Text
            cmbOperation.Text = target.SubItems(1).Text
            txtStartParameter.Text = target.SubItems(2).Text
        End If
    End Sub

    Private serviceUpdating As Boolean = False
    Private Sub SelectServiceListViewItem(ByVal index As Integer)
        lvwServiceList.SelectedIndices.Clear()
        lvwServiceList.SelectedIndices.Add(index)
    End Sub

    Private Sub AddService(ByVal serviceName As String, ByVal operation As String, ByVal startParameter As String)
        ' Three empty subitems are created first so that indexes 0 to 2 exist before they are
        ' assigned.
        Dim newItem As ListViewItem = New ListViewItem(New String() {"", "", ""})
        newItem.SubItems(0).Text = serviceName
        newItem.SubItems(1).Text = operation
        newItem.SubItems(2).Text = startParameter
        lvwServiceList.Items.Add(newItem)
    End Sub

    Private Sub EditService(ByVal index As Integer, ByVal serviceName As String, ByVal operation As String, ByVal startParameter As String)
        Dim target As ListViewItem = lvwServiceList.Items(index)
        target.SubItems(0).Text = serviceName
        target.SubItems(1).Text = operation
        target.SubItems(2).Text = startParameter
    End Sub

    Private Sub DeleteService(ByVal index As Integer)
        lvwServiceList.Items.RemoveAt(index)
    End Sub

#Region " Control Event "
    Private Sub btnItemAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemAdd.Click
        ' Duplicates are not checked, so the same service can be added more than once; the
        ' operation and start parameter may be empty.
        AddService(cmbServiceName.Text, cmbOperation.Text, txtStartParameter.Text)
    End Sub

    Private Sub btnItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemEdit.Click
        If lvwServiceList.SelectedIndices.Count = 0 Then
            Return
        End If
        ' Overwrites the selected row in place, so it keeps its position in the list and the
        ' summary order.
        EditService(lvwServiceList.SelectedIndices(0), cmbServiceName.Text, cmbOperation.Text, txtStartParameter.Text)
    End Sub

    Private Sub btnItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemDelete.Click
        If lvwServiceList.SelectedIndices.Count = 0 Then
            Return
        End If
        DeleteService(lvwServiceList.SelectedIndices(0))
    End Sub

    Private Sub cmbServiceName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServiceName.TextChanged
        ' The name combo also accepts free text, so a name not among the installed services can be
        ' added.
        btnItemAdd.Enabled = (cmbServiceName.Text <> String.Empty)
    End Sub
#End Region

End Class
