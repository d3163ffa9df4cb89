Option Compare Text

Public NotInheritable Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Display version number dynamically set from assembly
        Me.Text = "About " & My.Application.Info.Title

        ' A zero build number is dropped, so version 2.3.0 shows "Version 2.3" while 2.3.5 shows
        ' "Version 2.3.5".
        If My.Application.Info.Version.Build <> 0 Then
            ' IIf returns Object, hence ToString; an empty VersionType adds no prefix or space.
            Version.Text = IIf(VersionType = "", "", VersionType & " ").ToString & System.String.Format _
                ("Version {0}.{1:0}.{2}", _
                 My.Application.Info.Version.Major, _
                 My.Application.Info.Version.Minor, My.Application.Info.Version.Build _
                ) & " - " & VersionDate.ToString("MMMM d, yyyy")
        Else
            Version.Text = IIf(VersionType = "", "", VersionType & " ").ToString & System.String.Format _
                ("Version {0}.{1:0}", _
                 My.Application.Info.Version.Major, _
                 My.Application.Info.Version.Minor _
                ) & " - " & VersionDate.ToString("MMMM d, yyyy")
        End If

        Copyright.Text = My.Application.Info.Copyright
#If Not PLOTSY Then
        lblActivities.Text = "Activities File: " & sCurrentActivitiesFile & vbCrLf & _
                             "(All revenues and costs are in constant " & ProgramYear.ToString("0000") & " Canadian dollars.)"
#Else
        ' PLOTSY builds hide the activities label instead of filling it.
        lblActivities.Visible = False
#End If


    End Sub


End Class
