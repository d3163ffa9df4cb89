Option Compare Text

''' <summary>
''' Graph > Edit Styles. Changes go straight into Colours, Fonts and LineStyle, so the graphs
''' redraw with them at once. OK saves every style to style.txt in pathProg, where Plotsy loads it
''' at start; Cancel puts back the styles the form opened with.
''' </summary>
Partial Public Class frmStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Taken when the form object is built, before Load runs; FormClosed puts these three arrays
    ''' back in place of the globals unless the form closes with OK.
    ''' </summary>
    Dim oldColours() As typColor = DirectCast(Colours.Clone, typColor())
    Dim oldFonts() As typFont = DirectCast(Fonts.Clone, typFont())
    Dim oldLineStyle() As typLineStyle = DirectCast(LineStyle.Clone, typLineStyle())
    ''' <summary>
    ''' Set while lstLineStyles_SelectedIndexChanged fills cmbLineType and numThickness, so
    ''' LineType_Changed does not write the shown values back or mark the styles as changed.
    ''' </summary>
    Dim Updating As Boolean = False

    ''' <summary>
    ''' The lists hold the styles in array order, because DrawItemColour, DrawItemFont and
    ''' DrawItemLineStyle index the arrays by row.
    ''' </summary>
    Private Sub frmStyle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 0 To Colours.GetUpperBound(0)
            lstColours.Items.Add(Colours(i))
        Next
        For i As Integer = 0 To Fonts.GetUpperBound(0)
            lstFonts.Items.Add(Fonts(i))
        Next
        For i As Integer = 0 To LineStyle.GetUpperBound(0)
            lstLineStyles.Items.Add(LineStyle(i))
        Next
    End Sub

    Private Sub lstColours_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstColours.DrawItem
        DrawItemColour(e)
    End Sub

    Private Sub lstFonts_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstFonts.DrawItem
        DrawItemFont(e)
    End Sub

    Private Sub lstLineStyles_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstLineStyles.DrawItem
        DrawItemLineStyle(e)
    End Sub

    Private Sub lstColours_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstColours.DoubleClick
        Dim i As Integer = lstColours.SelectedIndex
        If i = -1 Then Exit Sub
        ' The dialog opens on the current colour; if it is cancelled, nothing is changed or marked
        ' dirty.
        dlgColour.Color = Colours(i).colour
        If dlgColour.ShowDialog = Windows.Forms.DialogResult.OK Then
            Colours(i).colour = dlgColour.Color
            ' An empty InputCode makes txtStyles write the colour as hex.
            Colours(i).InputCode = ""
            ' Marks the styles dirty, repaints this list's rows and redraws the graphs on screen
            ' with the new colour.
            StylesChanged(lstColours)
        End If
    End Sub

    Private Sub lstFonts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFonts.DoubleClick
        Dim i As Integer = lstFonts.SelectedIndex
        If i = -1 Then Exit Sub
        ' The font dialog starts from the style's current font; only OK replaces it.
        dlgFont.Font = Fonts(i).fnt
        If dlgFont.ShowDialog = Windows.Forms.DialogResult.OK Then
            Fonts(i).fnt = dlgFont.Font
            StylesChanged(lstFonts)
        End If
    End Sub

    Private Sub lstLineStyles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLineStyles.SelectedIndexChanged
        If lstLineStyles.SelectedIndex = -1 Then Exit Sub
        Updating = True
        ' LineTypeID is used directly as the item index, so the items of cmbLineType must stand in
        ' LineTypeID order.
        cmbLineType.SelectedIndex = LineStyle(lstLineStyles.SelectedIndex).LineTypeID
        ' NumericUpDown.Value throws for a value above Maximum, so a larger stored thickness is
        ' clamped for display: with Maximum 10 and a stored 15 the box shows 10, and because
        ' Updating is set, the stored 15 stays unless the user edits it.
        numThickness.Value = Math.Min(numThickness.Maximum, LineStyle(lstLineStyles.SelectedIndex).Thickness)
        Updating = False
    End Sub

    Private Sub LineType_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLineType.SelectedIndexChanged, numThickness.ValueChanged
        Dim i As Integer = lstLineStyles.SelectedIndex
        ' Exits while the fields are being filled, when no style is selected, or when no line type
        ' is chosen.
        If Updating Or i = -1 Or cmbLineType.SelectedIndex = -1 Then Exit Sub
        LineStyle(i).LineTypeID = cmbLineType.SelectedIndex
        ' The type's name is stored with its index, taken from the combo text, e.g. "Dash" for
        ' index 1.
        LineStyle(i).LineTypename = cmbLineType.Text
        LineStyle(i).Thickness = Convert.ToInt32(numThickness.Value)
        StylesChanged(lstLineStyles)
    End Sub

    Private Sub StylesChanged(ByVal lst As ListBox)
        ' A module-level flag, so FormClosed writes style.txt only when some style was actually
        ' edited.
        StylesDirty = True
        lst.Refresh()
        frmPLOTSY.RefreshPagesVisible(True, eRedraw.screens)
    End Sub

    Private Sub frmStyle_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' txtStyles builds the text of every style, not just the changed one, so the file
            ' replaces the whole saved set.
            If StylesDirty Then IO.File.WriteAllText(pathProg & "style.txt", txtStyles())
        Else
            ' Restores the snapshots by swapping the global arrays back, which also undoes any
            ' edits the graphs were already drawn with.
            Colours = oldColours
            Fonts = oldFonts
            LineStyle = oldLineStyle
        End If
        ' Cleared on both paths, so the next time the form opens it starts with no pending
        ' changes.
        StylesDirty = False
    End Sub

End Class
