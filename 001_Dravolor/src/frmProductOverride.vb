' Shows the species, product, subtype and unit for one product and lets the user edit or blank its
' rate. F1 and the title-bar help button both open the same help topic in chmDravolor, or report
' that the file is missing.
Imports System.IO
Imports System.Windows.Forms

Public Class frmProductOverride

  Friend Sub ShowProduct(ByVal Species As String, ByVal ProductType As String, ByVal SubType As String, ByVal Category As modProducts.clsProductCategory, ByVal Val As Double, ByVal DefaultVal As String)

    lblSpecies.Text = Species
    lblProduct.Text = ProductType
    lblSubType.Text = SubType
    lblUnit.Text = "$/" & Category.Units
    ' A zero rate is shown as an empty box, the same state cmdDefault produces. Any other value
    ' gets two decimals, so 12.5 appears as 12.50.
    If Val = 0.0# Then
      txtRate.Text = ""
    Else
      txtRate.Text = Val.ToString("0.00")
    End If
    lblMOFrate.Text = DefaultVal
  End Sub

  Private Sub cmdDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDefault.Click
    ' Blanking the box matches how ShowProduct shows a zero rate.
    txtRate.Text = ""
  End Sub

  Private Sub frmProductOverride_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
    Dim section As String

    section = "Benefits_Tab\Benefits_Tab.htm"
    If File.Exists(chmDravolor) = True Then
        Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, section)
    Else
        MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End If

    ' Cancelling keeps the form from entering its built-in context-help mode after the topic opens
    ' or the error box is shown.
    e.Cancel = True
  End Sub

    Private Sub frmProductOverride_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim section As String

        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            section = "Benefits_Tab\Benefits_Tab.htm"
            If File.Exists(chmDravolor) = True Then
                Help.ShowHelp(Me, chmDravolor, HelpNavigator.Topic, section)
            Else
                MessageBox.Show("Help file not found: " & chmDravolor, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            ' Marking F1 handled stops further processing of the key once help has been dealt
            ' with.
            e.Handled = True
        End If
    End Sub

End Class
