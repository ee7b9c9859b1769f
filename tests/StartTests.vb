Imports System.IO

''' <summary>
''' The windows and checks of the start, each run where the program's exe is the entry assembly
''' (see ProgramDomain), behind the licence check.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensOnTheShippedDataWithAThumbnailPerTest()
        ' ProgramDomain.Run runs the delegate and hands back its result, here the captions of the
        ' buttons that got an image.
        Dim thumbnails = ProgramDomain.Run(Function()
                                               Using form As New MainForm(TestData.LoadShippedDataSet())
                                                   form.Show()
                                                   Dim list = form.Controls.Find("TestListFlowLayoutPanel", True).Single()
                                                   ' Only buttons with an Image are counted, so a test
                                                   ' whose thumbnail is missing drops out and breaks
                                                   ' the equality below.
                                                   Return list.Controls.OfType(Of PreviewButton)().Where(Function(b) b.Image IsNot Nothing).Select(Function(b) b.Text).ToArray()
                                               End Using
                                           End Function)

        ' Expects one thumbnail per shipped test, in test number order, each captioned with the
        ' test's Name.
        Assert.Equal(TestData.LoadShippedDataSet().Test.OrderBy(Function(t) t.Number).Select(Function(t) t.Name), thumbnails)
    End Sub

    <Fact>
    Public Sub EarlierResultOpensInTheReportWithItsScoreAndPassMark()
        Dim report = ProgramDomain.Run(Function()
                                           Dim ds = TestData.LoadShippedDataSet()
                                           ' Merges the result rows of the small data set into the
                                           ' shipped content, so the result list has an entry to
                                           ' select.
                                           ds.Merge(TestData.LoadDataSet().TestResult)
                                           Using form As New MainForm(ds)
                                               form.Show()
                                               ' Selecting index 0 shows that result in the report
                                               ' panel, where the score label, the bar and the
                                               ' message are read.
                                               CType(form.Controls.Find("ResultListBox", True).Single(), ListBox).SelectedIndex = 0
                                               Dim panel = form.Controls.Find("ReportPanel", True).Single()
                                               Dim bar = CType(panel.Controls.Find("ResultPointBar", True).Single(), PointBar)
                                               Return {panel.Controls.Find("ResultPointLabel", True).Single().Text, bar.ValidPoint.ToString(), bar.MaxValue.ToString(),
                                                       panel.Controls.Find("ResultTextLabel", True).Single().Text}
                                           End Using
                                       End Function)

        ' The label and the bar's ValidPoint both read 700, MaxValue is 1000, and the last value
        ' is the pass message.
        Assert.Equal({"700", "700", "1000", "合格です。おめでとうございます。"}, report)
    End Sub

    ''' <summary>
    ''' Answers the one question of a table made here, whose answer is "MOS2021", and closes.
    ''' </summary>
    Private Shared Function Authenticate(answer As String) As DialogResult
        Dim table As New DataTable()
        table.Columns.Add("Text")
        table.Columns.Add("Hash")
        ' The hash comes from the same GetHashValue the form checks with, so the expected answer
        ' is MOS2021.
        table.Rows.Add("この本の試験の名前は？", AuthenticationChecker.GetHashValue("MOS2021"))
        Using form As New AuthenticationForm(table)
            form.Show()
            Dim nextButton = CType(form.Controls.Find("AuthButton", True).Single(), Button)
            ' AuthButton is clicked once before an answer is typed and once after; the close
            ' button then ends the dialog, and its DialogResult is returned.
            nextButton.PerformClick()
            form.Controls.Find("AnswerText", True).Single().Text = answer
            nextButton.PerformClick()
            CType(form.Controls.Find("CloseButton", True).Single(), Button).PerformClick()
            Return form.DialogResult
        End Using
    End Function

    <Fact>
    Public Sub LicenceDialogAcceptsTheRightAnswerInAnyWidthAndCaseAndRefusesAWrongOne()
        ' The first answer is MOS2021 in full-width characters and lower case and is expected to
        ' be accepted; MOS2020 is expected to be refused.
        Dim results = ProgramDomain.Run(Function() {Authenticate("ｍｏｓ２０２１"), Authenticate("MOS2020")})

        Assert.Equal({DialogResult.OK, DialogResult.Cancel}, results)
    End Sub

    <Fact>
    Public Sub UpdateInformationFromTheServerKeepsOnlyVersionsNewerThanTheProgramAndNamesTheHighest()
        ' Read inside ProgramDomain so that it is the version of the program's exe.
        Dim current = ProgramDomain.Run(Function() FileUtility.GetCurrentVersion())
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        File.WriteAllText(Path.Combine(folder.FullName, "update-info.xml"),
                          "<MosDataSet xmlns=""http://tempuri.org/MosDataSet.xsd"">" & String.Concat({"0.0.0.1", current, "99.9.0.0", "99.10.0.0"}.Select(Function(v) String.Format("<UpdateInfo><Version>{0}</Version><FileName>setup-{0}.zip</FileName></UpdateInfo>", v))) &
                          "<LastUpdate><ProgramFile>2022-06-01T00:00:00</ProgramFile></LastUpdate></MosDataSet>")

        ' The folder is served only inside this Using block, so the reload has to happen within
        ' it.
        Using UpdateServer.Server.Serve(folder.FullName)
            Dim versions = ProgramDomain.Run(Function()
                                                 UpdateManager.Instance.ReloadUpdateInfoBySupportSite()
                                                 Return UpdateManager.Instance.UpdateInfo.UpdateInfo.Select(Function(r) r.Version).Concat({UpdateManager.Instance.LastUpdateVersion}).ToArray()
                                             End Function)

            ' Only the two versions above the current one remain, in file order, and the last
            ' update version is the highest of them.
            Assert.Equal({"99.9.0.0", "99.10.0.0", "99.10.0.0"}, versions)
        End Using
    End Sub

End Class
