<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One test a job of ../shared/NOTES.md, through Form1's own handlers.
Public Class JobTests
    <Fact>
    Sub Start_ShowsOpenFileWithTheTabsHidden()
        Using f = Start()
            Assert.True(f.Visible)
            Assert.Equal("Open File", f.BT_open.Text)
            Assert.True(f.BT_open.Visible And f.TB_largeur.Visible And f.TB_hauteur.Visible And f.codagecouleur.Visible)
            Assert.False(f.TabControl1.Visible Or f.Panel1.Visible)
        End Using
    End Sub
End Class
