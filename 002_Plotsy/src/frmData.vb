''' <summary>
''' View Data Source, shown modeless: the header and run information above, and one grid column
''' per column the data source holds.
''' </summary>
Partial Public Class frmData
    Inherits System.Windows.Forms.Form

    Friend curDataSource As clsDataSource

    ''' <summary>
    ''' Fills the form from curDataSource. Cells show "--" for no data and the word for lookup
    ''' columns, as ExportASCII writes them.
    ''' </summary>
    Friend Sub ShowRunData()
        With curDataSource
            Me.Text = "View Data Source - " & .ToString
            txtHeader.Text = .Header
            For Each s As String In .RunInfo
                txtHeader.AppendText(s.Replace("|", ": ") & nl)
            Next
            Dim cols() As Integer = {}
            For i As Integer = 0 To .Data.GetUpperBound(0)
                If .ColImported(i) > 0 Then
                    ReDim Preserve cols(cols.GetUpperBound(0) + 1)
                    cols(cols.GetUpperBound(0)) = i
                    With AppInfo(.AppTypeID).Col(i)
                        If .units = "" Then
                            grdData.Columns.Add("col" & i.ToString, .name)
                        Else
                            grdData.Columns.Add("col" & i.ToString, .name & " (" & .units & ")")
                        End If
                    End With
                End If
            Next i
            For j As Integer = 0 To .Data.GetUpperBound(1)
                Dim row(cols.GetUpperBound(0)) As String
                For c As Integer = 0 To cols.GetUpperBound(0)
                    Dim i As Integer = cols(c)
                    If .Data(i, j) = BADVAL Then
                        row(c) = "--"
                    ElseIf AppInfo(.AppTypeID).Lookup(i).FieldType = eFieldType.lookup Then
                        row(c) = AppInfo(.AppTypeID).Lookup(i).Words(Convert.ToInt32(.Data(i, j)))
                    Else
                        row(c) = .Data(i, j).ToString
                    End If
                Next
                grdData.Rows.Add(row)
            Next j
        End With
    End Sub

End Class
