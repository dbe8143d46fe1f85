Option Explicit On 

Imports ClassLibrary

''' <summary>
''' Reads and sets the Windows clock through kernel32's GetSystemTime, SetSystemTime and
''' SetLocalTime, using a SYSTEMTIME structure whose fields follow the native layout.
''' Date2SystemTime and SystemTime2Date convert between that structure and .NET Date. SetTime
''' converts the requested Date once and passes the same structure to both setters. The public
''' methods log exceptions instead of throwing them.
''' </summary>
Public Class clsSysTime
	<Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)> _
	Private Shared Function SetSystemTime(ByRef theDateTime As SYSTEMTIME) As Boolean
	End Function

	<Runtime.InteropServices.DllImport("Kernel32.dll")> _
	Private Shared Function SetLocalTime(ByRef time As SYSTEMTIME) As Boolean
	End Function

	'Structure to hold time
	Public Structure SYSTEMTIME
		''' <summary>
		''' The field order and Short sizes must match the native SYSTEMTIME layout, because the
		''' structure is passed by reference to kernel32.
		''' </summary>
		Dim Year As Short
		Dim Month As Short
		Dim DayOfWeek As Short
		Dim Day As Short
		Dim Hour As Short
		Dim Minute As Short
		Dim Second As Short
		Dim Milliseconds As Short
	End Structure

	'Windows API Function call to get the time
	<Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)> _
	Private Shared Function GetSystemTime(ByRef theDateTime As SYSTEMTIME) As Boolean
	End Function

	''' <summary>
	''' Returns the current UTC time; if an exception is caught, it is logged and the default
	''' structure is returned.
	''' </summary>
	Public Function GetTimeUTC() As SYSTEMTIME
		Dim st As SYSTEMTIME

		Try
            st = New SYSTEMTIME
			GetSystemTime(st)
			Return st
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Function

	Public Function SystemTime2Date(ByVal st As SYSTEMTIME) As Date

		Try
            ' DayOfWeek is ignored, and the resulting Date has an unspecified Kind, so the caller
            ' must remember that a GetTimeUTC value is UTC.
            Return New DateTime(st.Year, st.Month, st.Day, st.Hour, st.Minute, st.Second, st.Milliseconds)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
	End Function

	Public Function Date2SystemTime(ByVal dtTm As Date) As SYSTEMTIME
		Dim st As SYSTEMTIME

		Try
            ' DayOfWeek stays 0; every other field is copied from the Date as it stands, with no
            ' time zone conversion.
            st = New SYSTEMTIME
            With st
                .Year = dtTm.Year
                .Month = dtTm.Month
                .Day = dtTm.Day
                .Hour = dtTm.Hour
                .Minute = dtTm.Minute
                .Second = dtTm.Second
                .Milliseconds = dtTm.Millisecond
            End With
            Return st
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
	
	Public Sub SetTime(ByVal dtTmNew As Date)
		Dim dtTm, dtTmSys, dtTmNxt As Date
		Dim stUTC As SYSTEMTIME
		Dim LNGAdj As Long
		Dim stNxt As SYSTEMTIME
		Dim bRes As Boolean
		
		Try
			stUTC = GetTimeUTC
			dtTmSys = SystemTime2Date(stUTC)
			dtTm = Now
			LNGAdj = 0
			' With LNGAdj at 0, dtTmNxt equals dtTmNew, so the requested time is used unchanged.
			dtTmNxt = DateAdd(DateInterval.Second, LNGAdj, dtTmNew)
			stNxt = Date2SystemTime(dtTmNxt)
			' The same fields are first applied as UTC and then as local time, so when both calls
			' succeed the clock ends up showing dtTmNew as local time. Each result is only printed
			' to the debug output.
			bRes = SetSystemTime(stNxt)
			If bRes Then
				Debug.Print("Time set")
			Else
				Debug.Print("Failed to set time")
			End If

			bRes = SetLocalTime(stNxt)
			If bRes Then
				Debug.Print("Time set")
			Else
				Debug.Print("Failed to set time")
			End If

		Catch ex As Exception
			ErrorLog(ex)
		End Try

	End Sub
End Class
