''' <summary>
''' What the test classes share: Dravolor's start-up steps (frmDravolor_Load and Start) that load the shipped
''' styles, products and activity forms, a call of a form's private handler as its control calls it, and
''' the answer to a dialog that the program shows.
''' </summary>
Friend Module ProgramStart

    ''' <summary>001_Dravolor: data\ and data-src\ hold the files that the build ships.</summary>
    Friend ReadOnly SourceRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..")) & Path.DirectorySeparatorChar

    Friend Sub LoadShipped(ByVal status As ToolStripLabel, Optional ByVal styleFile As String = Nothing, Optional ByVal activitiesFolder As String = Nothing)
        If styleFile Is Nothing Then styleFile = SourceRoot & "data\Style.txt"
        If activitiesFolder Is Nothing Then activitiesFolder = SourceRoot & "data-src\Activities\"
        lblStat = status
        bDefault = New Bitmap(1000, 1000)
        gDefault = Graphics.FromImage(bDefault)
        SetupError()
        LoadProducts(activitiesFolder & "Products.txt")
        LoadNonForm(styleFile, cTable)
        SetupStyles()
        LoadActivityTemplates("Activities.txt", activitiesFolder)
    End Sub

    ''' <summary>
    ''' Runs act on the next form of type T that the program shows (a dialog or message box).
    ''' </summary>
    Friend Sub WhenOpen(Of T As Form)(ByVal act As Action(Of T))
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso Not TypeOf x Is frmDravolor)
                                 If f IsNot Nothing Then
                                     tmr.Stop()
                                     act(f)
                                 End If
                             End Sub
        tmr.Start()
    End Sub

    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Function

End Module
