' Part of the main PLOTSY form. It opens graph, data-source and template files picked in a
' multi-select dialog, loads each one into the data-source and template lists, and redraws the
' last graph loaded. It also keeps menus, toolbar buttons, context items and form buttons in step
' with the current selections, and refreshes the layout combo from the Layouts array. Several
' checks rely on lstGraphTemplate.SelectedIndex also being a valid index into the Graph array.
' Option Compare Text makes string comparisons here case-insensitive, including the Select Case on
' type names below.
Option Compare Text
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPLOTSY

    Inherits System.Windows.Forms.Form

    Const Unitless As String = "Unitless"

    Dim NumGraphs As Integer = 1
    Dim glbCurPage As Integer
    Dim glbTitle As String = ""

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Friend ShowMonitorColumn As Boolean = False

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuViewToolbar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sclPage As System.Windows.Forms.VScrollBar
    Friend WithEvents cmbOverlayMode As System.Windows.Forms.ComboBox
    Friend WithEvents hlp As System.Windows.Forms.HelpProvider
    Friend WithEvents tsmExportData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GraphToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmNewGraphType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmLoadGraph As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditGraphType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmViewDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbEditGraphType As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbs1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbs2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbs3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents butNewGraphType As System.Windows.Forms.Button
    Friend WithEvents tsbPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmEditStyles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblOverlay As System.Windows.Forms.Label
    Friend WithEvents grpRun As System.Windows.Forms.GroupBox
    Friend WithEvents grpGraph As System.Windows.Forms.GroupBox
    Friend WithEvents tsbEditStyles As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuDataSource As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tscRenameDataSourceDescription As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscDeleteDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscViewDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstGraphTemplate As System.Windows.Forms.ListBox
    Friend WithEvents mnuGraphTemplate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tscDeleteGraphTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscEditGraphType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscNewGraphTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscSaveGraphTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSaveGraphTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSeries As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butSeries As System.Windows.Forms.Button
    Friend WithEvents tsbSeries As System.Windows.Forms.ToolStripButton
    Friend WithEvents butEditGraphType As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents tscThemes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmThemes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbThemes As System.Windows.Forms.ToolStripButton
    Friend WithEvents butThemes As System.Windows.Forms.Button
    Friend WithEvents tsmOpenDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenGraphTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GraphFromClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmImportData As System.Windows.Forms.ToolStripMenuItem

#End Region

    Dim bm As Drawing.Bitmap
    Dim gr As Graphics

    ''' <summary>
    ''' Six open commands share this handler, and the sender's Tag picks which filter the dialog
    ''' starts on: Tag 0 gives filter 1 (graph), 1 gives data source and 2 gives template. A Tag of
    ''' Nothing converts to 0, so that sender starts on the graph filter.
    ''' </summary>
    Private Sub tsOpenGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbOpenGraph.Click, tsmOpenGraph.Click, tsmOpenDataSource.Click, tsmOpenGraphTemplate.Click, tscOpenGraphTemplate.Click, tscOpenDataSource.Click

        'Poorly named, this can select a PLOTSY graph template and/or data source.

        Dim dlgOpenDialog As New OpenFileDialog
        ' Stays -1 unless a graph or template loads, and only then does a redraw happen. When
        ' several files are picked, the last index loaded is the one redrawn.
        Dim FileId As Integer = -1
        Dim SelectedGraphTemplateIndex = lstGraphTemplate.SelectedIndex

        dlgOpenDialog.Filter = "PLOTSY Graph (*.gph)|*.gph|PLOTSY Data Source / Regime (*.tdt;*.rgm)|*.tdt;*.rgm|PLOTSY Graph Template (*.grt)|*.grt"
        dlgOpenDialog.Multiselect = True
        ' Each branch compares the sender's full type name. Any other control type falls back to
        ' the graph filter.
        Select Case sender.GetType().ToString()
            Case "System.Windows.Forms.ToolStripMenuItem"
                dlgOpenDialog.FilterIndex = Convert.ToInt16(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Tag) + 1
            Case "System.Windows.Forms.ToolStripButton"
                dlgOpenDialog.FilterIndex = Convert.ToInt16(DirectCast(sender, System.Windows.Forms.ToolStripButton).Tag) + 1
            Case Else
                dlgOpenDialog.FilterIndex = 1
        End Select

        dlgOpenDialog.InitialDirectory = pathUser

        If dlgOpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            For Each strFileWithPath As String In dlgOpenDialog.FileNames
                ' After the dialog closes, FilterIndex holds the filter the user ended on, and
                ' that single choice decides how every selected file is read, whatever its
                ' extension.
                Select Case dlgOpenDialog.FilterIndex
                    Case 1
                        ' A graph file carries both a data source and a template. The data source
                        ' is read first, and the template is read only when a data source came
                        ' back.
                        Dim DataSource = GetDataSource(strFileWithPath, lstDataSource, Nothing)
                        LoadDataSource(DataSource)
                        If DataSource Is Nothing = False Then
                            FileId = LoadGraphTemplate(strFileWithPath)
                        End If
                    Case 2
                        LoadDataSource(GetDataSource(strFileWithPath, lstDataSource, Nothing))
                    Case 3
                        FileId = LoadGraphTemplate(strFileWithPath)
                End Select

            Next
        End If

        ' The dialog is released before the redraw, so it isn't held while the graph is drawn.
        dlgOpenDialog.Dispose()
        If FileId > -1 Then RefreshGraph(FileId)

    End Sub
    ''' <summary>
    ''' Recomputes the enabled state of every command from the two list selections. Call it after
    ''' anything changes either list or the Graph array.
    ''' </summary>
    Private Sub EnableButtons()

        Dim e As Boolean
        Dim SeriesOnlyButton As Boolean
        Dim ThemeButton As Boolean

        ' Both lists need a selection, and the template index must be within Graph's bounds. For
        ' example, with Graph upper bound 2 and template index 3 selected, e is False, so edit,
        ' print and save are off. Delete and save template stay on, because they only test for a
        ' selection.
        e = lstDataSource.SelectedIndex > -1 And lstGraphTemplate.SelectedIndex > -1 And lstGraphTemplate.SelectedIndex <= Graph.GetUpperBound(0)

        ThemeButton = e
        SeriesOnlyButton = e
        If e Then
            ' A defThemeColID of -1 means the template has no theme column, so theme commands turn
            ' on only for templates that define one. This read of Graph is inside If e, which has
            ' already checked the bounds.
            ThemeButton = Graph(lstGraphTemplate.SelectedIndex).defThemeColID <> -1
            SeriesOnlyButton = True
        End If

        'Buttons for when a graph template is selected
        tsmEditGraphType.Enabled = e
        tsbEditGraphType.Enabled = e
        butEditGraphType.Enabled = e
        tscEditGraphType.Enabled = e

        'Buttons for when a graph template is selected (series)
        tsmSeries.Enabled = SeriesOnlyButton
        tscSeries.Enabled = SeriesOnlyButton
        butSeries.Enabled = SeriesOnlyButton
        tsbSeries.Enabled = SeriesOnlyButton
        'Buttons for when a graph template is selected and theme is defined
        tsmThemes.Enabled = ThemeButton
        tscThemes.Enabled = ThemeButton
        butThemes.Enabled = ThemeButton
        tsbThemes.Enabled = ThemeButton
        ' butSeries and butThemes swap places, so just one of the two is visible, chosen by
        ' whether a theme column is set. This needs no data-source selection. With no valid
        ' template, both keep their last visibility.
        If lstGraphTemplate.SelectedIndex <> -1 AndAlso lstGraphTemplate.SelectedIndex <= Graph.GetUpperBound(0) Then
            butSeries.Visible = Graph(lstGraphTemplate.SelectedIndex).defThemeColID = -1
            butThemes.Visible = Not (Graph(lstGraphTemplate.SelectedIndex).defThemeColID = -1)
        End If

        ' Template housekeeping needs only a template selection, not a data source.
        tscDeleteGraphTemplate.Enabled = lstGraphTemplate.SelectedIndex > -1
        tscSaveGraphTemplate.Enabled = lstGraphTemplate.SelectedIndex > -1
        tsmSaveGraphTemplate.Enabled = lstGraphTemplate.SelectedIndex > -1

        tscViewDataSource.Enabled = lstDataSource.SelectedIndex > -1
        tscDeleteDataSource.Enabled = lstDataSource.SelectedIndex > -1
        tscRenameDataSourceDescription.Enabled = lstDataSource.SelectedIndex > -1


        ' Printing, saving and exporting the graph need the full condition, meaning a data source
        ' and an in-range template.
        tsmPrintGraph.Enabled = e
        tsmPrintPreview.Enabled = e
        tsbPrint.Enabled = e
        tsbPrintPreview.Enabled = e
        tsmSaveGraph.Enabled = e
        tsbSaveGraph.Enabled = e
        tsmExportGraph.Enabled = e

        ' Exporting and copying data work from the data source alone.
        tsmExportData.Enabled = lstDataSource.SelectedIndex > -1
        tsmCopy.Enabled = lstDataSource.SelectedIndex > -1
        tsbCopy.Enabled = lstDataSource.SelectedIndex > -1

        ' A new graph type is built from a data source, so no template selection is needed.
        butNewGraphType.Enabled = lstDataSource.SelectedIndex > -1
        tsbNewGraphType.Enabled = lstDataSource.SelectedIndex > -1
        tsmNewGraphType.Enabled = lstDataSource.SelectedIndex > -1

        tsbViewDataSource.Enabled = lstDataSource.SelectedIndex > -1
        tsmViewDataSource.Enabled = lstDataSource.SelectedIndex > -1

        tscNewGraphTemplate.Enabled = lstDataSource.SelectedIndex > -1

    End Sub

    ''' <summary>
    ''' Brings the layout combo in line with the Layouts array by index. Existing entries are
    ''' renamed in place and missing ones are appended. For example, with 2 items and Layouts 0 to
    ''' 3, items 0 and 1 are renamed and 2 and 3 are added. Because existing items are reused, the
    ''' current selection index is kept.
    ''' </summary>
    Private Sub RefreshLayout()
        Dim LayoutID As Integer

        For LayoutID = 0 To Layouts.GetUpperBound(0)

            If LayoutID >= cmbLayout.Items.Count Then
                cmbLayout.Items.Add(Layouts(LayoutID).name)
            Else
                cmbLayout.Items(LayoutID) = Layouts(LayoutID).name
            End If
        Next
        ' The first layout is selected only when nothing is selected yet, so a user's existing
        ' choice survives a refresh.
        If cmbLayout.SelectedIndex = -1 And cmbLayout.Items.Count > 0 Then cmbLayout.SelectedIndex = 0

    End Sub

End Class
