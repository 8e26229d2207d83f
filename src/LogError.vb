Friend MustInherit Class LogError
	Friend Const cEventLogSource As String = "FolderUsage"
	Friend Const cEventLogName As String = "Application"

	''' <summary>
	''' Logs an error to the application event log and displays the error message in an OK-Dialog.
	''' </summary>
	''' <param name="pClass">Class</param>
	''' <param name="pMethod">Method</param>
	''' <param name="pErrorMessage">Error message</param>
	''' <param name="pInformation">Additional information (optional)</param>
	''' <remarks>The event log will be created, if it doesn't already exist.</remarks>
	Friend Shared Sub LogError(ByVal pClass As String, ByVal pMethod As String, ByVal pErrorMessage As String, Optional ByVal pInformation As String = "", Optional pOutputMessage As Boolean = False)
		' Any exception, including one from MsgBox, is swallowed, so logging never throws into
		' the caller.
		Try
			Dim lMessage As String = String.Format("{0}.{1}: {2}", pClass, pMethod, pErrorMessage)
			' Extra information goes on its own line only when it is non-empty.
			If pInformation <> "" Then
				lMessage = lMessage & vbNewLine & pInformation
			End If

			' The result is ignored, so the message box still appears when the event log write
			' fails.
			WriteToEventLog(lMessage, EventLogEntryType.Error)
			If pOutputMessage Then
				MsgBox(lMessage)
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Writes a message to the application event log.
	''' </summary>
	''' <param name="pText">Text</param>
	''' <param name="pEventLogType">Event log type (optional, default is "Error")</param>
	''' <returns>Returns "true", if the operation was successful, otherwise "false".</returns>
	''' <remarks>The event log will be created, if it doesn't already exist.</remarks>
	Friend Shared Function WriteToEventLog(ByVal pText As String, Optional ByVal pEventLogType As EventLogEntryType = EventLogEntryType.Error) As Boolean
		Try
			' The source must be registered before WriteEntry. If registration fails, nothing
			' is written and False is returned.
			If CreateEventSource() Then
				EventLog.WriteEntry(cEventLogSource, pText, pEventLogType)
			Else
				Return False
			End If
			Return True
		Catch
			Return False
		End Try
	End Function

	''' <summary>
	''' Creates the specific event log.
	''' </summary>
	''' <returns>Returns "true", if the creation was successful, otherwise "false".</returns>
	Friend Shared Function CreateEventSource() As Boolean
		Try
			' Creating an event source needs administrative rights. Any exception here returns
			' False instead of propagating.
			If Not EventLog.SourceExists(cEventLogSource) Then
				' The source is registered under the Application log.
				EventLog.CreateEventSource(cEventLogSource, cEventLogName)
			End If
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

End Class
