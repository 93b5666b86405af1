Imports Tipovi
Imports Xunit

''' <summary>Job 7: grid layouts on a DataGridView.</summary>
Public Class GridTests
    ''' <summary>
    ''' Adds the column to the grid first, and only then sets its AutoSizeMode.
    ''' </summary>
    Private Shared Function Kolona(ByVal g As DataGridView, ByVal ime As String, ByVal nacin As DataGridViewAutoSizeColumnMode, ByVal sirina As Integer) As DataGridViewColumn
        Dim k As New DataGridViewTextBoxColumn With {.Name = ime, .Width = sirina}
        g.Columns.Add(k)
        k.AutoSizeMode = nacin
        Return k
    End Function

    <Fact>
    Public Sub SpremaIVracaRaspored()
        Dim o As New Opcije(New Mapa().Put)
        Using g As New DataGridView()
            Dim status = Kolona(g, "clmStatus", DataGridViewAutoSizeColumnMode.NotSet, 30)
            Kolona(g, "clmNaziv", DataGridViewAutoSizeColumnMode.NotSet, 120).Visible = False
            Kolona(g, "clmValuta", DataGridViewAutoSizeColumnMode.NotSet, 40)
            Kolona(g, "clmFiksna", DataGridViewAutoSizeColumnMode.None, 50)
            ' Entries are joined by a backquote as name~visible~width. The hidden clmNaziv is
            ' kept, while clmValuta and clmFiksna are left out.
            Assert.Equal("clmStatus~True~30`clmNaziv~False~120", o.SpremiOpcijeGrid(g))

            ' Its width is kept so the test can show later that the stored 300 is not applied to
            ' an AllCells column.
            Dim sve = Kolona(g, "clmSve", DataGridViewAutoSizeColumnMode.AllCells, 60)
            Dim sirinaSve As Integer = sve.Width
            Dim tekst As String = "clmStatus~False~55`clmSve~False~300"
            Assert.False(o.UcitajOpcijeGrid(g, "", True, True))

            ' With the third flag False and the fourth True, only visibility is taken from the
            ' text. The next call swaps the flags, so the width becomes 55 and Visible stays True.
            Assert.True(o.UcitajOpcijeGrid(g, tekst, False, True))
            Assert.False(status.Visible)
            Assert.Equal(30, status.Width)

            status.Visible = True
            Assert.True(o.UcitajOpcijeGrid(g, tekst, True, False))
            Assert.True(status.Visible)
            Assert.Equal(55, status.Width)
            Assert.Equal(sirinaSve, sve.Width)
        End Using
    End Sub
End Class
