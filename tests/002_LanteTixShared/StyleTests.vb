Imports System.IO
Imports LanteTix_Shared.GraphStylesv2.DefaultStyles
Imports LanteTix_Shared.GraphStylesv2.StyleManagement
Imports Xunit

Public Class StyleTests

    <Fact>
    Public Sub StyleProviderSavesAndReloadsStylesWithTheirColours()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".json")
        Dim style = New LanteTixDefaultStyle().Duplicate
        style.IsPremade = False
        style.UniqueID = Guid.NewGuid.ToString
        style.Name = "Mine"
        Dim color = style.PlotStyles(0).SeriesStylesY1(0).MarkerFillColor
        color.A = 128
        Dim provider As New StyleProvider(file)
        provider.SetOrAdd(style)
        Assert.True(provider.ActivateStyle(style.UniqueID))
        provider.SaveStyles()

        Dim back As New StyleProvider(file)
        back.LoadStyles()
        Assert.Equal("Mine", back.ActiveStyle.Name)
        Dim restored = back.ActiveStyle.PlotStyles(0).SeriesStylesY1(0).MarkerFillColor
        Assert.Equal(color.ToGDI, restored.ToGDI)
        Assert.Equal(style.PlotStyles.Count, back.ActiveStyle.PlotStyles.Count)
        IO.File.Delete(file)
    End Sub

End Class
