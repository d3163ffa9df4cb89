Option Compare Text
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmPLOTSY
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub tsmSaveGraphTemplate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmSaveGraphTemplate.Click, tscSaveGraphTemplate.Click
        ' Each level is appended in turn, so the user folder exists before the app-type subfolder
        ' is created inside it. If either level is still missing, the save stops with a message.
        Dim paths() As String = {pathUser, AppInfo(Graph(glbGraphID).AppTypeID).AppType & "\"}
        Dim pathTemplate As String = ""
        For i As Integer = 0 To paths.GetUpperBound(0)
            pathTemplate &= paths(i)

            If Directory.Exists(pathTemplate) = False Then
                Directory.CreateDirectory(pathTemplate)
            End If

            If Directory.Exists(pathTemplate) = False Then
                MessageBox.Show("Path could not be created!" & nl & pathTemplate)
                Exit Sub
            End If
        Next

        Dim sfdSaveDialog As New SaveFileDialog
        sfdSaveDialog.Filter = "PLOTSY Graph Template (*.grt)|*.grt"
        sfdSaveDialog.FilterIndex = 0
        sfdSaveDialog.Title = "Save Graph Template"

        ' The default name keeps the suggested file name from being empty. It is stored on the
        ' graph itself, not just used for the dialog.
        If Graph(glbGraphID).Name = "" Then Graph(glbGraphID).Name = "UnNamed"
        sfdSaveDialog.FileName = pathTemplate & FixFilename(Graph(glbGraphID).Name)

        If sfdSaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' This makes sure the file written and the name stored on the graph always end in
            ' ".grt".
            If Not sfdSaveDialog.FileName.EndsWith(".grt") Then
                sfdSaveDialog.FileName &= ".grt"
            End If

            Dim filename As String = Path.GetFileName(sfdSaveDialog.FileName)
            Dim pathFull As String = Path.GetFullPath(sfdSaveDialog.FileName)

            pathFull = pathFull.Substring(0, pathFull.Length - filename.Length)

            Graph(glbGraphID).FileName = filename
            Graph(glbGraphID).Path = pathFull

            File.WriteAllText(sfdSaveDialog.FileName, txtGraphTemplate(Graph(glbGraphID)))
        End If

        sfdSaveDialog.Dispose()
    End Sub
    Private Sub tscThemes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tscThemes.Click, tsmThemes.Click, tsbThemes.Click, butThemes.Click
        SelectThemeRow(Graph(glbGraphID))
        RefreshPagesVisible(False, eRedraw.All)
    End Sub
    Private Sub tscSeries_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tscSeries.Click, tsmSeries.Click, butSeries.Click, tsbSeries.Click
        SelectSeries(Graph(glbGraphID))

        CalcGraphLayout(curLayoutID, glbGraphID, chkGraphOnly.Checked, eMode.screen)

        RefreshPagesVisible(False, eRedraw.All)
    End Sub
    Private Sub lstGraphTemplate_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lstGraphTemplate.MouseDown
        ' A right-click selects the row under the cursor. Clicking below the last row makes
        ' IndexFromPoint return -1, which clears the selection.
        If e.Button = Windows.Forms.MouseButtons.Right Then lstGraphTemplate.SelectedIndex = lstGraphTemplate.IndexFromPoint(e.Location)
    End Sub
    Private Sub lstDataSource_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lstDataSource.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim curIndex As Integer = lstDataSource.IndexFromPoint(e.Location)

            ' If the right-click lands on a row that is already selected, the multi-selection is
            ' kept. Otherwise it is replaced by the single row under the cursor.
            Dim found As Boolean = False
            For Index As Integer = 0 To lstDataSource.SelectedIndices.Count - 1
                If lstDataSource.SelectedIndices(Index) = curIndex Then
                    found = True
                    Exit For
                End If
            Next

            If found = False Then
                lstDataSource.SelectedIndices.Clear()
                lstDataSource.SelectedIndex = lstDataSource.IndexFromPoint(e.Location)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Needs at least one filename, because Filenames(0) is read without a check. Returns only the
    ''' sources that imported, so an empty array is possible.
    ''' </summary>
    Private Function ImportFiles(ByVal Filenames() As String) As clsDataSource()
        cTextFile = New clsTextFile
        cTextFile.cTemplate = Nothing

        Dim idxDataSource As Integer = -1
        Dim NewDataSources(Filenames.GetUpperBound(0)) As clsDataSource
        ' The template is picked from the first file's extension only, e.g. "run1.csv" gives
        ' "csv". A name without a dot yields the whole name.
        Dim Ext As String = Filenames(0).Substring(Filenames(0).LastIndexOf(".") + 1)

        For istemplate As Integer = 0 To cTextTemplates.GetUpperBound(0)
            If cTextTemplates(istemplate).Extention = "" Then Continue For

            ' A template's extensions are a comma-separated list and are compared
            ' case-insensitively. The first matching template wins.
            Dim Extentions() As String = cTextTemplates(istemplate).Extention.Split(CChar(","))
            For Each ThisExt As String In Extentions
                If String.Compare(Ext, ThisExt, True) = 0 Then
                    cTextFile.cTemplate = cTextTemplates(istemplate)
                    Exit For
                End If
            Next

            If cTextFile.cTemplate IsNot Nothing Then Exit For
        Next

        ' With no match, the first template is the fallback, so cTextTemplates must not be empty.
        If cTextFile.cTemplate Is Nothing Then
            cTextFile.cTemplate = cTextTemplates(0)
        End If

        Dim frm As New frmImport
        ' The first file is loaded before the dialog opens, so the import form works on its
        ' content.
        LoadTxtFile(Filenames(0), False)

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim template As clsTextTemplate = cTextFile.cTemplate

            For Each Filename As String In Filenames
                LoadTxtFile(Filename, False)
                ' The template confirmed in the dialog is reassigned after every load, so all
                ' files use it.
                cTextFile.cTemplate = template
                idxDataSource += 1
                NewDataSources(idxDataSource) = ImportFile(Nothing, lstDataSource)
                ' A failed import gives its slot back, so the next file reuses that index.
                If NewDataSources(idxDataSource) Is Nothing Then idxDataSource -= 1
            Next
        End If

        frm.Dispose()

        ' This trims the array to the imported count. With idxDataSource = -1 it becomes a
        ' zero-length array.
        ReDim Preserve NewDataSources(idxDataSource)
        Return NewDataSources
    End Function
    Private Sub tsmImportData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmImportData.Click, tscImportData.Click, tsbImportData.Click
        Dim ofdOpenDialog As New OpenFileDialog
        ofdOpenDialog.Filter = "Text Files|*.txt;*.csv;*.cst;*.sum;*.dat|All Files|*.*"
        ofdOpenDialog.Multiselect = True
        ofdOpenDialog.InitialDirectory = pathImport

        If ofdOpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim NewDataSources() As clsDataSource = ImportFiles(ofdOpenDialog.FileNames)

            For Each cDataSource As clsDataSource In NewDataSources
                lstDataSource.SelectedItem = cDataSource
            Next
        End If

        ofdOpenDialog.Dispose()
    End Sub

    ''' <summary>
    ''' An active monitor is stopped and started again, so edited settings take effect. Stopping
    ''' removes its list entries, and starting reloads existing files if LoadExisting is set.
    ''' </summary>
    Private Sub UpdateMonitoring()
        'update watch
        For idmon As Integer = 0 To cMonitor.GetUpperBound(0)
            With cMonitor(idmon)
                If .IsMonitoring Then
                    If .fsw IsNot Nothing Then
                        WatchDisable(cMonitor(idmon))
                    End If
                    WatchEnable(cMonitor(idmon))
                Else
                    WatchDisable(cMonitor(idmon))
                End If
            End With
        Next

        ShowMonitorColumn = HasMultipleDatasources()
    End Sub


    Private Sub WatchEnable(ByRef cMon As clsMonitor)
        With cMon
            'load existing file
            If .LoadExisting Then
                Dim filenames() As String = Directory.GetFiles(cMon.Folder, cMon.Filter)
                For Each filename As String In filenames
                    ' Without an input template, the file is loaded directly. With one, it goes
                    ' through the template import.
                    If .cInputTemplate Is Nothing Then
                        LoadDataSource(GetDataSource(filename, lstDataSource, cMon))
                    Else
                        ImportWatch(filename, cMon)
                    End If
                Next
            End If

            'setup watch object
            .fsw = New FileSystemWatcher(cMon.Folder, cMon.Filter)
            ' Events are raised on the form's thread, so the handlers can touch lstDataSource and
            ' the form.
            .fsw.SynchronizingObject = Me
            ' LastWrite drives Changed. FileName drives Created, Deleted and Renamed for files.
            .fsw.NotifyFilter = NotifyFilters.LastWrite Or NotifyFilters.FileName

            'setup events
            If .OnCreate Then AddHandler .fsw.Created, AddressOf watch_Created
            If .OnDelete Then AddHandler .fsw.Deleted, AddressOf watch_delete
            If .OnRename Then AddHandler .fsw.Renamed, AddressOf watch_Rename
            If .OnModify Then AddHandler .fsw.Changed, AddressOf watch_Changed

            AddHandler .fsw.Error, AddressOf watch_error

            'start watching folder
            .fsw.EnableRaisingEvents = True
        End With

    End Sub
    Private Sub WatchDisable(ByRef cMon As clsMonitor)
        With cMon
            If .fsw IsNot Nothing Then

                ' Events are stopped before the handlers are removed and the watcher is disposed.
                .fsw.EnableRaisingEvents = False

                If .OnCreate Then RemoveHandler .fsw.Created, AddressOf watch_Created
                If .OnDelete Then RemoveHandler .fsw.Deleted, AddressOf watch_delete
                If .OnRename Then RemoveHandler .fsw.Renamed, AddressOf watch_Rename
                If .OnModify Then RemoveHandler .fsw.Changed, AddressOf watch_Changed

                RemoveHandler .fsw.Error, AddressOf watch_error

                ' The loop runs backwards so RemoveAt does not shift rows not yet checked.
                For index As Integer = lstDataSource.Items.Count - 1 To 0 Step -1
                    If CType(lstDataSource.Items(index), clsDataSource).cMonitor Is cMon Then
                        lstDataSource.Items.RemoveAt(index)
                    End If
                Next

                .fsw.Dispose()
                .fsw = Nothing
            End If
        End With
    End Sub
    ''' <summary>
    ''' Matches by reference. Returns Nothing for a watcher that is no longer in cMonitor.
    ''' </summary>
    Private Function GetMonitor(ByVal fsw As FileSystemWatcher) As clsMonitor
        For i As Integer = 0 To cMonitor.GetUpperBound(0)
            If cMonitor(i).fsw Is fsw Then
                Return cMonitor(i)
            End If
        Next
        Return Nothing
    End Function
    Private Sub watch_error(ByVal sender As Object, ByVal e As System.IO.ErrorEventArgs)
        Dim ex As Exception = e.GetException

        Dim cMon As clsMonitor = GetMonitor(CType(sender, FileSystemWatcher))
        If cMon Is Nothing Then
            MessageBox.Show("Error Monitoring folder: unknown " & vbNewLine & vbNewLine & ex.Message, "Error Monitoring Folder", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        MessageBox.Show("Error Monitoring folder: " & cMon.Name & vbNewLine & vbNewLine & cMon.Folder & vbNewLine & vbNewLine & ex.Message, "Error Monitoring " & cMon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        ' The failed watch is stopped and its sources removed. IsMonitoring is left unchanged, so
        ' the next UpdateMonitoring starts it again.
        WatchDisable(cMon)
    End Sub

    Private Sub tsmMonitorFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmMonitorFolder.Click, tsbMonitorFolder.Click
        Dim frmMon As New frmMonitor

        ' Any result other than Cancel applies the monitor settings.
        If frmMon.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            UpdateMonitoring()
        End If

        frmMon.Dispose()

        ' Settings are saved even when the dialog was cancelled.
        SaveMonitor(pathUser, "monitor.dat")
    End Sub
    Private Sub watch_delete(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        'delete of file - remove from list 
        Dim cMon As clsMonitor = GetMonitor(CType(sender, FileSystemWatcher))

        Dim cCurrentSource As clsDataSource = GetDataSource(e.FullPath, lstDataSource, cMon)
        If cCurrentSource IsNot Nothing Then
            lstDataSource.Items.Remove(cCurrentSource)
            UpdateScroll()
            RefreshPagesVisible(False, eRedraw.All)
        End If
    End Sub
    Private Sub watch_Rename(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)
        'rename of file - update filename & path
        Dim cMon As clsMonitor = GetMonitor(CType(sender, FileSystemWatcher))

        Dim cCurrentSource As clsDataSource = GetDataSource(e.OldFullPath, lstDataSource, cMon)
        If cCurrentSource IsNot Nothing Then
            ' The path keeps its trailing backslash, e.g. "C:\data\run2.csv" gives Path "C:\data\"
            ' and Filename "run2.csv".
            Dim idx As Integer = e.FullPath.LastIndexOfAny({"\"c, "/"c})
            cCurrentSource.Path = e.FullPath.Substring(0, idx + 1)
            cCurrentSource.Filename = e.FullPath.Substring(idx + 1)

            ' The list is redrawn so the renamed entry is repainted.
            lstDataSource.Refresh()
            RefreshPagesVisible(False, eRedraw.All)
        End If
    End Sub
    Private Sub watch_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        'When file changes - reimport it
        ImportWatch(e.FullPath, CType(sender, FileSystemWatcher))
    End Sub
    Private Sub watch_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        'When file is created - import it
        ImportWatch(e.FullPath, CType(sender, FileSystemWatcher))
    End Sub
    ''' <summary>
    ''' This overload is chosen for a watcher argument. It finds the owning monitor and returns
    ''' Nothing if there is none.
    ''' </summary>
    Private Function ImportWatch(ByVal fullPath As String, ByVal fsw As FileSystemWatcher) As clsDataSource
        For i As Integer = 0 To cMonitor.GetUpperBound(0)
            If cMonitor(i).fsw Is fsw Then

                ' The window is restored from minimized first, because BringToFront alone does not
                ' restore it.
                If cMonitor(i).BringToFront Then
                    If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
                    Me.BringToFront()
                End If


                Dim cNewSource As clsDataSource = Nothing
                If cMonitor(i).cInputTemplate Is Nothing Then
                    cNewSource = GetDataSource(fullPath, lstDataSource, cMonitor(i))
                    LoadDataSource(cNewSource)
                Else
                    cNewSource = ImportWatch(fullPath, cMonitor(i))
                End If

                If cNewSource IsNot Nothing Then
                    Select Case cMonitor(i).eAutoSelected
                        Case eSelectionMode.addToSelection
                            lstDataSource.SelectedItem = cNewSource
                        Case eSelectionMode.replaceSelection
                            ' The selection is cleared first, so only the new source stays
                            ' selected.
                            lstDataSource.SelectedItems.Clear()
                            lstDataSource.SelectedItem = cNewSource
                        Case eSelectionMode.none
                            'do nothing
                    End Select

                    SelectDataSource()
                End If

                Return cNewSource
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Returns Nothing when there is no monitor or the file fails to load. The template is set
    ''' after loading, before the import.
    ''' </summary>
    Private Function ImportWatch(ByVal filename As String, ByVal curmonitor As clsMonitor) As clsDataSource
        If curmonitor Is Nothing Then Return Nothing

        cTextFile = New clsTextFile
        cTextFile.cTemplate = Nothing

        If LoadTxtFile(filename, True) Then
            cTextFile.cTemplate = curmonitor.cInputTemplate
            Return ImportFile(curmonitor, lstDataSource)
        End If

        Return Nothing
    End Function

    Private Sub LoadScreenLayoutDefaults()
        Dim cm As String = ""

        ' An empty value means no defaults were saved. DisplayMode is stored as the enum's integer
        ' and converted back here.
        cm = rgkPlotsy.GetValue("DisplayMode", "").ToString
        If cm <> "" Then
            Select Case CType(cm, eDisplayMode)
                Case eDisplayMode.Full
                    optSingle.Checked = True
                Case eDisplayMode.Horizontal
                    optHorz.Checked = True
                Case eDisplayMode.Vertical
                    optVert.Checked = True
                Case eDisplayMode.Four
                    optFour.Checked = True
                Case eDisplayMode.Overlay
                    optOverlay.Checked = True
            End Select
        End If

        cm = rgkPlotsy.GetValue("Layout", "").ToString
        ' FindStringExact returns -1 for an unknown entry, which leaves no item selected.
        If cm <> "" Then cmbLayout.SelectedIndex = cmbLayout.FindStringExact(cm)

        cm = rgkPlotsy.GetValue("OverlayMode", "").ToString
        If cm <> "" Then cmbOverlayMode.SelectedIndex = cmbOverlayMode.FindStringExact(cm)

        ' SetValue stores a Boolean as the text "True" or "False". Option Compare Text makes this
        ' comparison case-insensitive.
        chkGraphOnly.Checked = (rgkPlotsy.GetValue("GraphOnly", Boolean.FalseString).ToString = Boolean.TrueString)
        chkScale.Checked = (rgkPlotsy.GetValue("Scale", Boolean.FalseString).ToString = Boolean.TrueString)
    End Sub

    Private Sub tsmSaveScreenLayoutDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmSaveScreenLayoutDefaults.Click
        rgkPlotsy.SetValue("DisplayMode", Convert.ToInt32(curDisplayMode))
        rgkPlotsy.SetValue("Layout", cmbLayout.Text)
        rgkPlotsy.SetValue("OverlayMode", cmbOverlayMode.Text)
        rgkPlotsy.SetValue("GraphOnly", chkGraphOnly.Checked)
        rgkPlotsy.SetValue("Scale", chkScale.Checked)
    End Sub


    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timStart.Tick
        ' The timer is stopped before Startup, so Startup runs only once.
        timStart.Enabled = False
        Startup()
    End Sub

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
End Class
