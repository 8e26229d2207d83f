Imports ElraVan.FolderUsage
Namespace Global.ElraVan.Common
	Friend Class TimeIt
		Private mStopwatch As Stopwatch
		Public Sub New()
			mStopwatch = New Stopwatch
		End Sub
		''' <summary>
		''' Start the time-it
		''' </summary>
		Public Sub StartTiming()
			' Reset before Start so each timing starts from zero. Start alone would add to the
			' time already elapsed.
			mStopwatch.Reset()
			mStopwatch.Start()
		End Sub
		''' <summary>
		''' End the Time It, and immediately start again.
		''' </summary>
		Public Function EndAndStartAgain() As Long
			' Stop first so the returned value is fixed. StartTiming then resets, so the next lap
			' starts from zero.
			StopTiming()
			Dim lResult As Long = DiffMilliseconds()
			StartTiming()
			Return lResult
		End Function
		''' <summary>
		''' Ends the timing.
		''' </summary>
		''' <returns>The difference in milliseconds</returns>
		Public Function EndTiming() As Long
			StopTiming()
			Return DiffMilliseconds()
		End Function
		''' <summary>
		''' Stop the measuring.
		''' </summary>
		Public Sub StopTiming()
			mStopwatch.Stop()
		End Sub
		''' <summary>
		''' A easier way to measure the duration of an action
		''' </summary>
		''' <returns>The difference in milliseconds</returns>
		Public Function Time(ByVal pAction As Action) As Long
			' If the action throws, Finally still stops the watch, the exception propagates and no
			' value is returned.
			Try
				StartTiming()
				pAction.Invoke()
			Finally
				StopTiming()
			End Try
			Return DiffMilliseconds()
		End Function
		''' <summary>
		''' Get the time it took
		''' </summary>
		''' <returns>The difference in the given interval</returns>
		Public Function Diff(ByVal pInterval As DateInterval) As Long
			Select Case pInterval
				Case DateInterval.Second
					' Convert.ToInt64 rounds to the nearest whole number, ties to even: 1.5 s
					' gives 2 and 2.5 s also gives 2.
					Return Convert.ToInt64(mStopwatch.Elapsed.TotalSeconds)
				Case DateInterval.Minute
					Return Convert.ToInt64(mStopwatch.Elapsed.TotalMinutes)
				Case DateInterval.Hour
					Return Convert.ToInt64(mStopwatch.Elapsed.TotalHours)
				Case DateInterval.Day
					Return Convert.ToInt64(mStopwatch.Elapsed.TotalDays)
				Case Else
					' Only seconds to days are handled. Use DiffMilliseconds for milliseconds.
					Throw New NotSupportedException
			End Select
		End Function
		''' <summary>
		''' Get the time it took
		''' </summary>
		''' <returns>The difference in milliseconds</returns>
		Public Function DiffMilliseconds() As Long
			Return mStopwatch.ElapsedMilliseconds
		End Function
		''' <summary>
		''' Get the time it took
		''' </summary>
		''' <returns>The difference in seconds</returns>
		Public Function DiffSeconds() As Long
			Return Convert.ToInt64(mStopwatch.Elapsed.TotalSeconds)
		End Function
	End Class
End Namespace
