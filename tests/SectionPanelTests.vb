Public Class SectionPanelTests

    <Fact>
    Public Sub EachSectionBarShowsItsSolvedTasksOutOfItsTasks()
        Dim ds = TestData.LoadDataSet()

        Using panel As New SectionPanel()
            panel.DataSource = ds
            panel.TestResultId = 1

            ' The designers' background images come from the core's resources.
            Assert.All(panel.Controls.OfType(Of PictureBox)(), Sub(p) Assert.IsType(Of Bitmap)(p.BackgroundImage))
            Dim bars = panel.Controls.OfType(Of SectionBar)().OrderBy(Function(b) b.SkillNumber).ToList()
            Assert.Equal({1, 0}, bars.Select(Function(b) b.Value))
            Assert.Equal({1, 1}, bars.Select(Function(b) b.MaxValue))
            ' A full section fills the bar's whole width (404 in the designer); an unsolved one has none.
            Assert.Equal({404, 0}, bars.Select(Function(b) b.Controls.OfType(Of PointBar)().Single().Width))

            ' Showing a result again replaces the bars.
            panel.TestResultId = 1
            Assert.Equal(2, panel.Controls.OfType(Of SectionBar)().Count())
        End Using
    End Sub

End Class
