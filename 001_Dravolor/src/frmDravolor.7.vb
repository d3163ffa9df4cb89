' Handles two menu actions on the main form and its disposal. Picking an activities file only
' records its path in the current user's registry key, so the change applies after a restart. The
' what's-new document opens in its associated viewer when present.
Imports System.IO

Partial Public Class frmDravolor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub tsmChangeActiviesYear_Click(sender As Object, e As EventArgs) Handles tsmChangeActiviesYear.Click, lblProgramYear.Click
        Dim ofd As New OpenFileDialog
        With ofd
            .Filter = "Dravolor Activities (*.ez)|*.ez"
            .Title = "Choose Activites File"
            .Multiselect = False
            .FilterIndex = 1
            .InitialDirectory = pathActivities
            If .ShowDialog() = DialogResult.OK Then
                ' CreateSubKey opens the key, or creates it if it is absent, so the first save
                ' also works.
                Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey)
                    key.SetValue("Activities", .FileName)
                End Using
                MessageBox.Show(ProductName & " has been updated to load your selected activites file on next start." & vbCrLf &
                                vbCrLf & "Please save your project and restart " & ProductName & " for the changes to take effect.",
                                "Restart " & ProductName,
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End With
        ' The dialog is released whether or not the user confirmed a file.
        ofd.Dispose()
    End Sub

    Private Sub tsmWhatsNew_Click(sender As Object, e As EventArgs) Handles tsmWhatsNew.Click
        Dim pdfFile As String = pathProg & "whatsnew.pdf"
        ' A missing file is silently ignored.
        If File.Exists(pdfFile) Then
            Process.Start(pdfFile)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, and the Finally still runs base
            ' disposal if this throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
