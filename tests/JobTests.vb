Public Class JobTests

    <Fact>
    Sub OpenShowsGroupsAndTiles()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Path.Combine(Ui.Samples, "sample69.utx"))
                   Assert.Equal({"Floors", "Walls"}, f.cmbGroup.Items.Cast(Of String)())
                   Assert.Equal({"Floors:Anim_f0 (4x4) P8", "Floors:Anim_f1 (4x4) P8", "Floors:Tile (8x8) DXT1", "Walls:Brick (8x8) P8", "Walls:Glow (4x4) RGBA8"}, Ui.Tiles(f))
                   Assert.Equal("sample69.utx - YTexBrowser", f.Text)
               End Sub)
    End Sub

End Class
