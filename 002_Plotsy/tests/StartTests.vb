''' <summary>
''' Checks the start-up readers without a window. The shipped style and page-layout files must give
''' a named border colour and a legend position. GetDataSource must split a path at either a slash
''' or a backslash, keeping the separator on the folder, and add each source to the list box it is
''' given.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ShippedStylesAndLayoutGiveNamedStylesAndABorder()
        Dim dataPath As String = AppDomain.CurrentDomain.BaseDirectory & "\"
        LoadStyles(dataPath, "style.txt")
        LoadLayout(dataPath, "Page.lay")
        Dim lay As typLayout = Layouts(Layouts.GetUpperBound(0))
        Assert.Equal("Page", lay.name)
        Assert.Equal(eLegend.TopRight, lay.eLegend)
        Dim border As typLayoutItem = lay.item.First(Function(i) i.typ = eFileTopic.layBorder)
        Assert.Equal("Border", Colours(border.ColourID).name)
        Assert.NotEqual(0, LookupColourID("line2"))
    End Sub

    <Fact>
    Public Sub DataSourcePathIsSplitOnEitherSeparator()
        Dim lst As New ListBox
        Dim ds As clsDataSource = GetDataSource("/tmp/runs/a.tdt", lst, Nothing)
        Assert.Equal("/tmp/runs/", ds.Path)
        Assert.Equal("a.tdt", ds.Filename)
        ds = GetDataSource("C:\runs\b.tdt", lst, Nothing)
        Assert.Equal("C:\runs\", ds.Path)
        Assert.Equal(2, lst.Items.Count)
    End Sub

End Class
