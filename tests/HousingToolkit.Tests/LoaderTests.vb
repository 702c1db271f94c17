''' <summary>
''' Checks what loading the add-in onto a map with both sample overlays registers: the ribbon
''' group's caption, its two large top buttons, two control groups (the first matched by Help, the
''' second by Text), an icon on every button, the single context-menu item, and that no nol file is
''' loaded. Host.Controls flattens the groups, so the ten buttons it finds are the two top buttons
''' plus four in each group.
''' </summary>
Public Class LoaderTests
    <Fact>
    Public Sub LoadingRegistersTheRibbonGroupButtonsIconsAndContextMenu()
        Dim host As New Host(Host.Plots & "," & Host.Outlines)
        Dim ribbon As SisRibbonGroup = host.App.RibbonGroup
        Assert.Equal("Housing Toolkit", ribbon.Text)
        Assert.Equal({"Auto Outline", "T Mark"}, ribbon.Controls.OfType(Of SisRibbonButton).Select(Function(b) b.Text))
        Assert.True(ribbon.Controls.OfType(Of SisRibbonButton).All(Function(b) b.LargeImage))
        ' Controls(2) and Controls(3) are the two control groups that follow the two top buttons.
        Assert.Equal({"Auto Outline with Attributes", "Property Outline", "Housing Attributes", "Disperse All Points"},
                     CType(ribbon.Controls(2), SisRibbonControlGroup).Controls.Cast(Of SisRibbonButton).Select(Function(b) b.Help))
        Assert.Equal({"Neighbours", "Dimension Distance", "Dimension Chain", "Disperse Points"},
                     CType(ribbon.Controls(3), SisRibbonControlGroup).Controls.Cast(Of SisRibbonButton).Select(Function(b) b.Text))
        Dim buttons As List(Of SisRibbonButton) = host.Controls().OfType(Of SisRibbonButton).ToList()
        Assert.Equal(10, buttons.Count)
        Assert.All(buttons, Sub(b) Assert.NotNull(b.Icon))
        Assert.Equal("Auto Outline", host.App.ContextMenu.Menuitems.Single().Text)
        ' No Cadcorp.HousingToolkit.nol lies beside the DLL, so none is loaded.
        Assert.Equal(0, host.Map.Nols.Count)
    End Sub
End Class
