''' <summary>
''' Checks two shared helpers against the live system. The registry test writes a command value and
''' an icon value under a test key in HKEY_CURRENT_USER, reads both back, deletes the key and
''' confirms that both levels are gone and that a second delete still succeeds, then removes the
''' test's parent key. The event log test points Mono's event log at a fresh temporary folder
''' through MONO_EVENTLOG_TYPE, logs one error and expects the newest entry to have the log's
''' source, the Error type and the message "class.method: text" followed by the detail on a new
''' line.
''' </summary>
Public Class CommonTests

    <Fact>
    Public Sub TheRegistryKeysOfTheRightClickMenuAreWrittenAndRemovedWithAllBeneath()
        Const cKey As String = "HKEY_CURRENT_USER\Software\ElraVanFolderUsageTests\shell\FolderUsage"
        Dim lCommand As String = New ShellIntegration().ShellIntegrationCommand
        Assert.True(RegUtilities.SetKeyValue(cKey & "\command", "", lCommand))
        Assert.True(RegUtilities.SetKeyValue(cKey, "Icon", "icon"))
        Assert.Equal(lCommand, Registry.GetValue(cKey & "\command", "", Nothing))
        Assert.Equal("icon", Registry.GetValue(cKey, "Icon", Nothing))
        Assert.True(RegUtilities.DeleteKey(cKey))
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\ElraVanFolderUsageTests\shell\FolderUsage\command"))
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\ElraVanFolderUsageTests\shell\FolderUsage"))
        ' A key that is not there counts as removed.
        Assert.True(RegUtilities.DeleteKey(cKey))
        RegUtilities.DeleteKey("HKEY_CURRENT_USER\Software\ElraVanFolderUsageTests")
    End Sub

    <Fact>
    Public Sub AnErrorIsWrittenToTheEventLog()
        Dim lLogFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "FolderUsageEventLog" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & lLogFolder)
        Try
            LogError.LogError("frmMain", "mnuAnalyzeFolder_Click", "It failed", "More")
            Using lLog As New EventLog(LogError.cEventLogName)
                Dim lEntry As EventLogEntry = lLog.Entries.Cast(Of EventLogEntry).Last()
                Assert.Equal(LogError.cEventLogSource, lEntry.Source)
                Assert.Equal(EventLogEntryType.Error, lEntry.EntryType)
                Assert.Equal("frmMain.mnuAnalyzeFolder_Click: It failed" & vbNewLine & "More", lEntry.Message)
            End Using
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
            IO.Directory.Delete(lLogFolder, True)
        End Try
    End Sub

End Class
