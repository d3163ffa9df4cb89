''' <summary>
''' File > Monitor Folder: the list of the user's monitors (the temp monitor is not shown). The
''' fields edit copies; OK writes them into cMonitor, Cancel leaves it as it was.
''' </summary>
Partial Public Class frmMonitor
    ''' <summary>
    ''' edtMonitor(i) is the copy shown as row i of lstMonitor, orgMonitor(i) the monitor it came
    ''' from, or Nothing for one added here.
    ''' </summary>
    Dim edtMonitor() As clsMonitor = {}
    Dim orgMonitor() As clsMonitor = {}
    ''' <summary>
    ''' True while the fields are filled from a monitor, so their change events write nothing back.
    ''' </summary>
    Dim Updating As Boolean = False

    Private Sub frmMonitor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 is "no template", so template i is item i + 1.
        cmbTemplate.Items.Add("(Plotsy data files)")
        For Each cT As clsTextTemplate In cTextTemplates
            cmbTemplate.Items.Add(cT.TemplateName)
        Next
        ' In the order of eSelectionMode.
        cmbSelection.Items.AddRange(New String() {"Don't select", "Add to selection", "Replace selection"})

        For Each cMon As clsMonitor In cMonitor
            If cMon Is TempMonitor Then Continue For
            Dim cEdt As New clsMonitor
            CopyMonitor(cMon, cEdt)
            AddRow(cEdt, cMon)
        Next
        If lstMonitor.Items.Count > 0 Then lstMonitor.SelectedIndex = 0
        ShowMonitor()
    End Sub

    Private Sub AddRow(ByVal cEdt As clsMonitor, ByVal cOrg As clsMonitor)
        ReDim Preserve edtMonitor(edtMonitor.GetUpperBound(0) + 1)
        ReDim Preserve orgMonitor(orgMonitor.GetUpperBound(0) + 1)
        edtMonitor(edtMonitor.GetUpperBound(0)) = cEdt
        orgMonitor(orgMonitor.GetUpperBound(0)) = cOrg
        lstMonitor.Items.Add(cEdt.Name)
    End Sub

    ''' <summary>
    ''' Copies the settings only: the watcher and the counter stay with each monitor.
    ''' </summary>
    Private Sub CopyMonitor(ByVal src As clsMonitor, ByVal dst As clsMonitor)
        dst.Name = src.Name
        dst.Folder = src.Folder
        dst.Filter = src.Filter
        dst.IsMonitoring = src.IsMonitoring
        dst.LoadExisting = src.LoadExisting
        dst.OnCreate = src.OnCreate
        dst.OnDelete = src.OnDelete
        dst.OnRename = src.OnRename
        dst.OnModify = src.OnModify
        dst.BringToFront = src.BringToFront
        dst.cInputTemplate = src.cInputTemplate
        dst.eAutoSelected = src.eAutoSelected
    End Sub

    ''' <summary>
    ''' Fills the fields from the selected monitor. With none selected they are disabled.
    ''' </summary>
    Private Sub ShowMonitor()
        Updating = True
        grpMonitor.Enabled = (lstMonitor.SelectedIndex >= 0)
        butDelete.Enabled = grpMonitor.Enabled
        If lstMonitor.SelectedIndex >= 0 Then
            With edtMonitor(lstMonitor.SelectedIndex)
                txtName.Text = .Name
                txtFolder.Text = .Folder
                txtFilter.Text = .Filter
                chkIsMonitoring.Checked = .IsMonitoring
                chkLoadExisting.Checked = .LoadExisting
                chkOnCreate.Checked = .OnCreate
                chkOnModify.Checked = .OnModify
                chkOnRename.Checked = .OnRename
                chkOnDelete.Checked = .OnDelete
                chkBringToFront.Checked = .BringToFront
                cmbTemplate.SelectedIndex = Array.IndexOf(cTextTemplates, .cInputTemplate) + 1
                cmbSelection.SelectedIndex = CInt(.eAutoSelected)
            End With
        End If
        Updating = False
    End Sub

    Private Sub lstMonitor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMonitor.SelectedIndexChanged
        If Updating = False Then ShowMonitor()
    End Sub

    ''' <summary>
    ''' Every change of a field is written into the selected copy at once.
    ''' </summary>
    Private Sub Field_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtFolder.TextChanged, txtFilter.TextChanged,
        chkIsMonitoring.CheckedChanged, chkLoadExisting.CheckedChanged, chkOnCreate.CheckedChanged, chkOnModify.CheckedChanged,
        chkOnRename.CheckedChanged, chkOnDelete.CheckedChanged, chkBringToFront.CheckedChanged,
        cmbTemplate.SelectedIndexChanged, cmbSelection.SelectedIndexChanged

        If Updating OrElse lstMonitor.SelectedIndex < 0 Then Exit Sub
        With edtMonitor(lstMonitor.SelectedIndex)
            .Name = txtName.Text
            .Folder = txtFolder.Text
            .Filter = txtFilter.Text
            .IsMonitoring = chkIsMonitoring.Checked
            .LoadExisting = chkLoadExisting.Checked
            .OnCreate = chkOnCreate.Checked
            .OnModify = chkOnModify.Checked
            .OnRename = chkOnRename.Checked
            .OnDelete = chkOnDelete.Checked
            .BringToFront = chkBringToFront.Checked
            If cmbTemplate.SelectedIndex > 0 Then
                .cInputTemplate = cTextTemplates(cmbTemplate.SelectedIndex - 1)
            Else
                .cInputTemplate = Nothing
            End If
            .eAutoSelected = CType(cmbSelection.SelectedIndex, eSelectionMode)
        End With
        If sender Is txtName Then
            Updating = True
            lstMonitor.Items(lstMonitor.SelectedIndex) = txtName.Text
            Updating = False
        End If
    End Sub

    ''' <summary>
    ''' A new monitor watches the user folder for Plotsy data files, loads what is there, follows
    ''' every change and adds new files to the selection.
    ''' </summary>
    Private Sub butAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAdd.Click
        Dim cEdt As New clsMonitor
        With cEdt
            .Name = "Monitor " & (edtMonitor.Length + 1).ToString
            .Folder = pathUser
            .IsMonitoring = True
            .LoadExisting = True
            .OnCreate = True
            .OnModify = True
            .OnRename = True
            .OnDelete = True
            .eAutoSelected = eSelectionMode.addToSelection
        End With
        AddRow(cEdt, Nothing)
        lstMonitor.SelectedIndex = lstMonitor.Items.Count - 1
        txtName.Focus()
    End Sub

    Private Sub butDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butDelete.Click
        Dim i As Integer = lstMonitor.SelectedIndex
        If i < 0 Then Exit Sub
        ' The rows after i move up one.
        For j As Integer = i To edtMonitor.GetUpperBound(0) - 1
            edtMonitor(j) = edtMonitor(j + 1)
            orgMonitor(j) = orgMonitor(j + 1)
        Next
        ReDim Preserve edtMonitor(edtMonitor.GetUpperBound(0) - 1)
        ReDim Preserve orgMonitor(orgMonitor.GetUpperBound(0) - 1)
        Updating = True
        lstMonitor.Items.RemoveAt(i)
        If lstMonitor.Items.Count > 0 Then lstMonitor.SelectedIndex = Math.Min(i, lstMonitor.Items.Count - 1)
        Updating = False
        ShowMonitor()
    End Sub

    Private Sub butBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        Dim fbd As New FolderBrowserDialog
        fbd.SelectedPath = txtFolder.Text
        If fbd.ShowDialog() = Windows.Forms.DialogResult.OK Then txtFolder.Text = fbd.SelectedPath
        fbd.Dispose()
    End Sub

    ''' <summary>
    ''' A deleted monitor stops watching and its data sources leave the list. The others take their
    ''' edited settings, and the caller restarts the watchers (UpdateMonitoring).
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim newMonitor() As clsMonitor = {}
        For Each cMon As clsMonitor In cMonitor
            If cMon Is TempMonitor Then
                ReDim Preserve newMonitor(newMonitor.GetUpperBound(0) + 1)
                newMonitor(newMonitor.GetUpperBound(0)) = cMon
            ElseIf Array.IndexOf(orgMonitor, cMon) = -1 Then
                frmPLOTSY.WatchDisable(cMon)
            End If
        Next
        For i As Integer = 0 To edtMonitor.GetUpperBound(0)
            ReDim Preserve newMonitor(newMonitor.GetUpperBound(0) + 1)
            If orgMonitor(i) Is Nothing Then
                newMonitor(newMonitor.GetUpperBound(0)) = edtMonitor(i)
            Else
                CopyMonitor(edtMonitor(i), orgMonitor(i))
                newMonitor(newMonitor.GetUpperBound(0)) = orgMonitor(i)
            End If
        Next
        cMonitor = newMonitor
    End Sub
End Class
