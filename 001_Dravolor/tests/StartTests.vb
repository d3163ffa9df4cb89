Public Class StartTests

    <Fact>
    Public Sub FileExtensionsAndSensitivityModesAreSetForTheStart()
        Assert.Equal(".rgm", ExtFileName(eFileType.Regime))
        Assert.Equal(4, ExtFileName(2).Length)
        Assert.Equal(3, sSensitivityMode.Length)
        Assert.Equal("Dravolor", AppNameFile)
    End Sub

End Class
