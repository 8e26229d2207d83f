''' <summary>
''' Tests DisplayFilter and its options dialog. One test builds a single 100-byte file with a fixed
''' last-write time and checks each rule on its own at its boundary. A before-date equal to the
''' write time hides the file, while an equal after-date keeps it. Both size limits keep a file of
''' exactly the limit. The pattern "notes" matches "Backup of notes.txt", but "^notes" does not.
''' Each rule alone turns IsFilterEnabled on, while the folders-with-visible-files option alone
''' leaves it off. The dialog test runs on a UI thread. OK writes the checked rules, the pattern and
''' the folder option into the filter, and the size box is read in kilobytes, so "2" becomes 2048
''' bytes. Cancel leaves the filter unchanged even after its boxes were edited. A limit that is not
''' a whole number of kilobytes, such as 1536 bytes, comes back unchanged after OK.
''' </summary>
Public Class FilterTests

    Private Shared Function FileOf(pTree As TestTree, pName As String, pSize As Integer, pModified As Date) As File
        Dim lPath As String = pTree.AddFile(pName, pSize)
        IO.File.SetLastWriteTime(lPath, pModified)
        Return New File(Nothing, New IO.FileInfo(lPath), False)
    End Function

    <Fact>
    Public Sub EachRuleKeepsOrHidesAFileAtItsBound()
        Using lTree As New TestTree
            Dim lTime As New Date(2020, 5, 1, 12, 0, 0)
            Dim lFile As File = FileOf(lTree, "Backup of notes.txt", 100, lTime)
            Dim lRules As New List(Of (Filter As DisplayFilter, Shown As Boolean)) From {
                (New DisplayFilter With {.LastModifiedBeforeEnabled = True, .LastModifiedBeforeValue = lTime}, False),
                (New DisplayFilter With {.LastModifiedAfterEnabled = True, .LastModifiedAfterValue = lTime}, True),
                (New DisplayFilter With {.LastModifiedAfterEnabled = True, .LastModifiedAfterValue = lTime.AddSeconds(1)}, False),
                (New DisplayFilter With {.LargerThanEnabled = True, .LargerThanValue = 100}, True),
                (New DisplayFilter With {.LargerThanEnabled = True, .LargerThanValue = 101}, False),
                (New DisplayFilter With {.SmallerThanEnabled = True, .SmallerThanValue = 100}, True),
                (New DisplayFilter With {.SmallerThanEnabled = True, .SmallerThanValue = 99}, False),
                (New DisplayFilter With {.RegExEnabled = True, .RegExValue = "notes"}, True),
                (New DisplayFilter With {.RegExEnabled = True, .RegExValue = "^notes"}, False)}
            For Each lRule In lRules
                Assert.Equal(lRule.Shown, lRule.Filter.DisplayThisFile(lFile))
                Assert.True(lRule.Filter.IsFilterEnabled())
            Next
            Assert.False(New DisplayFilter With {.FoldersWithVisibleFiles = True}.IsFilterEnabled())
        End Using
    End Sub

    <Fact>
    Public Sub TheDialogWritesTheFilterOnOkAndNothingOnCancel()
        UiThread.Run(
            Sub()
                Dim lFilter As New DisplayFilter
                Using lDialog As New frmFilterOptions(lFilter)
                    lDialog.Show()
                    lDialog.chkLargerThan.Checked = True
                    lDialog.txtLargerThan.Text = "2"
                    lDialog.chkRegEx.Checked = True
                    lDialog.cboRegEx.Text = "(?i).txt$"
                    lDialog.chkOnlyFoldersWithVisibleFiles.Checked = True
                    lDialog.cmdOK.PerformClick()
                    Assert.Equal(DialogResult.OK, lDialog.DialogResult)
                End Using
                Assert.True(lFilter.LargerThanEnabled)
                Assert.Equal(2048L, lFilter.LargerThanValue)
                Assert.True(lFilter.RegExEnabled)
                Assert.Equal("(?i).txt$", lFilter.RegExValue)
                Assert.True(lFilter.FoldersWithVisibleFiles)
                Assert.False(lFilter.SmallerThanEnabled)

                Using lDialog As New frmFilterOptions(lFilter)
                    lDialog.Show()
                    Assert.Equal("2", lDialog.txtLargerThan.Text)
                    lDialog.chkLargerThan.Checked = False
                    lDialog.chkSmallerThan.Checked = True
                    lDialog.cmdCancel.PerformClick()
                    Assert.Equal(DialogResult.Cancel, lDialog.DialogResult)
                End Using
                Assert.True(lFilter.LargerThanEnabled)
                Assert.False(lFilter.SmallerThanEnabled)

                ' Limits that are not whole kilobytes show as fractions, and OK keeps them.
                lFilter.SmallerThanEnabled = True
                lFilter.SmallerThanValue = 1536
                lFilter.LargerThanValue = 1536
                Using lDialog As New frmFilterOptions(lFilter)
                    lDialog.Show()
                    lDialog.cmdOK.PerformClick()
                End Using
                Assert.Equal(1536L, lFilter.SmallerThanValue)
                Assert.Equal(1536L, lFilter.LargerThanValue)
            End Sub)
    End Sub

End Class
