Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Entries are logged, paths split, registry settings kept and transfer figures formatted here,
''' with no state shared between calls.
''' </summary>
Module DartSampleUtils

	' In some samples, a file is created to log transferred data to. The the data is
	' saved in the log as the application is running. The following routine is used
	' to save the data to the logfile.
	Public Sub AddToDebugLog(ByVal Filename As String, ByVal Entry As String, ByVal Sent As Boolean)
		Dim nrTries As Long
		Dim DataString As String

		DataString = ""
		' Each entry starts on a new line, marked "---> " for sent data and "<--- " for received
		' data.
		If (Sent) Then
			DataString = DataString & vbCrLf & "---> "
		Else
			DataString = DataString & vbCrLf & "<--- "
		End If

		DataString = DataString & Entry

		' Try to write to the logfile. If the file is locked (being used)
		' by another application, then retry for several times. If it fails
		' then give up.
		nrTries = 10

		' There is no pause between attempts. Only the tenth failure shows a message box; earlier
		' failures just retry.
		While nrTries > 0
			Try
				' Open the logfile and append the data
				Dim fs As New System.IO.FileStream(Filename, _
					   System.IO.FileMode.OpenOrCreate, _
					   System.IO.FileAccess.ReadWrite)
				' OpenOrCreate plus seeking to the end appends, so earlier entries are kept.
				fs.Seek(0, System.IO.SeekOrigin.End)
				fs.Write(System.Text.Encoding.Default.GetBytes(DataString.ToCharArray()), _
						 0, System.Text.Encoding.Default.GetByteCount(DataString.ToCharArray()))
				' Close the file.
				fs.Close()
				' Zero ends the loop after a successful write.
				nrTries = 0
			Catch Excp As Exception
				nrTries -= 1

				If nrTries = 0 Then
					MsgBox(Excp.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Logfile Error")
				End If
			End Try
		End While
	End Sub

	' Returns the Filename with no path.
	Public Function GetFilename(ByVal Path As String) As String
		Dim i As Integer
		Dim j As Integer

		' The later of the two separators wins. With neither, i stays -1 and the whole string
		' comes back, so "a.txt" gives "a.txt".
		i = Path.LastIndexOf("\")
		j = Path.LastIndexOf("/")

		If (j > i) Then
			i = j
		End If

		GetFilename = Path.Substring(i + 1)
	End Function

	' Returns only the path from a filename.
	Public Function GetPath(ByVal Path As String) As String
		Dim i As Long
		Dim j As Long

		' InStrRev is 1-based, so i is the length up to and including the separator:
		' "C:\dir\a.txt" gives "C:\dir\". With no separator the result is empty.
		i = InStrRev(Path, "\")
		j = InStrRev(Path, "/")

		If (j > i) Then
			i = j
		End If

		GetPath = Path.Substring(0, i)

	End Function

	' This function saves the specified setting in the Registry 
	Public Sub SaveDartSampleSetting(ByVal ApplicationName As String, ByVal Keyname As String, ByVal Value As String)
		Dim rk As RegistryKey

		' open the key where we want to save or create it if it doesn't exist 
		Try
			' Errors are caught and dropped, so the caller cannot tell whether the value was
			' saved.
			rk = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dart\Sample Applications\" & ApplicationName)
			' save the settings 
			rk.SetValue(Keyname, Value)
			rk.Close()
		Catch
		End Try
	End Sub

	' This function saves the specified setting in the Registry 
	Public Sub SaveDartSampleSettingAsObject(ByVal ApplicationName As String, ByVal Keyname As String, ByVal Value As Object)
		Dim rk As RegistryKey

		' open the key where we want to save or create it if it doesn't exist 
		Try
			rk = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dart\Sample Applications\" & ApplicationName)
			' save the settings 
			rk.SetValue(Keyname, Value)
			rk.Close()
		Catch
		End Try
	End Sub

	' This function retrieves the specified setting from the Registry 
	Public Function GetDartSampleSettingAsObject(ByVal ApplicationName As String, ByVal Keyname As String, Optional ByVal DefVal As Object = 1) As Object
		Dim rk As RegistryKey
		' Open the key under the correct registry key for the settings 

		Try
			' CreateSubKey means even a read creates the application key if it is missing. A
			' missing value or any error returns DefVal, which defaults to 1 here.
			rk = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dart\Sample Applications\" & ApplicationName)
			' Return the requested setting 
			GetDartSampleSettingAsObject = rk.GetValue(Keyname, DefVal)
			rk.Close()
		Catch
			GetDartSampleSettingAsObject = DefVal
		End Try
	End Function

	' This function retrieves the specified setting from the Registry 
	Public Function GetDartSampleSetting(ByVal ApplicationName As String, ByVal Keyname As String, Optional ByVal DefVal As String = "") As String
		Dim rk As RegistryKey
		' Open the key under the correct registry key for the settings 

		Try
			' As above, reading creates the key, and a missing value or any error returns DefVal.
			rk = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dart\Sample Applications\" & ApplicationName)
			' Return the requested setting 
			GetDartSampleSetting = rk.GetValue(Keyname, DefVal)
			rk.Close()
		Catch
			GetDartSampleSetting = DefVal
		End Try
	End Function


	' Here we return the estimated time until the transfer
	' finishes. If there is no transfer, the time remaining
	' cannot be estimated, so we return an empty string.
	Public Function GetTimeRemaining(ByVal Length As Long, ByVal Position As Long, ByVal TransferRate As Long) As String
		Dim Remainder As Long
		Dim RemainingTime As Long
		Dim RemainingString As String

		If (Length < 1) Then
			' Can't estimate time remaining for unknown length file
			GetTimeRemaining = ""
			Exit Function
		End If

		' Get the Transfer Rate
		Remainder = TransferRate

		If (Remainder < 1) Then
			' Can't estimate time remaining if no data is being transferred
			GetTimeRemaining = ""
			Exit Function
		End If

		' We assume that the remaining file will transfer at the
		' same transfer rate as the current rate.

		Remainder = Length - Position
		' The division is floating point and is rounded when stored in the Long. For example, 6000
		' bytes left at 1000 Bps gives 6 Seconds.
		RemainingTime = Remainder / TransferRate

		' A position past the length would give a negative time, so it shows as 0 Seconds.
		If (RemainingTime < 0) Then
			RemainingTime = 0
		End If

		' The limits are strict: exactly 3600 seconds shows as "60 Minutes", and 7200 shows as "2
		' Hours".
		If (RemainingTime > (60 * 60)) Then
			' Return the time remaining in hours rounded to the nearest hour
			RemainingString = Format(RemainingTime / (60 * 60), "0") & " Hours"
		ElseIf (RemainingTime > 60) Then
			' Return the time remaining in minutes rounded to the nearest minute
			RemainingString = Format(RemainingTime / 60, "0") & " Minutes"

		Else
			RemainingString = Format(RemainingTime, "0") & " Seconds"
		End If

		GetTimeRemaining = RemainingString

	End Function

	' Here we return the percentage complete for a byte
	' count compared to a total size in bytes.
	Public Function GetPercentage(ByVal Count As Long, ByVal Size As Long) As Long
		' A zero or negative size returns 0 and never reaches the division. Otherwise the result
		' is rounded when stored, so 1 of 3 bytes gives 33.
		If (Size > 0) Then
			GetPercentage = (Count * 100) / Size
		Else
			GetPercentage = 0
		End If

	End Function

	''' <summary>
	''' Zero or negative rates return an empty string. Above 1000 Bps the value is shown in units of
	''' 1024, so 1536 gives "1.5 KBps". Above 1048576 it switches to MBps.
	''' </summary>
	Public Function GetTransferRate(ByVal TransferRate As Long) As String

		Select Case TransferRate
			Case Is > 0
				If (TransferRate > (1024 * 1024)) Then
					' Format the transfer rate using as much as 1 digit of
					' precision.
					GetTransferRate = Format((TransferRate / (1024 * 1024)), "0.0") & " MBps"
				ElseIf (TransferRate > 1000) Then
					' Format the transfer rate using as much as 1 digit of
					' precision.
					GetTransferRate = Format((TransferRate / 1024), "0.0") & " KBps"
				Else
					' Rates up to 1000 are shown as whole bytes, for example "512 Bps".
					GetTransferRate = TransferRate & " Bps"
				End If
			Case Else
				GetTransferRate = ""
		End Select

	End Function

	''' <summary>
	''' Named colours return their name. Others return #RRGGBB with each channel padded to two hex
	''' digits, so R=10, G=0, B=255 gives "#0A00FF". Alpha is not included.
	''' </summary>
	Public Function GetColorString(ByVal c As Color) As String
		If (c.IsEmpty) Then
			GetColorString = "Empty"
		Else
			Dim ColorString As String = ""

			If (c.IsNamedColor) Then
				ColorString = c.Name
			Else
				Dim cr As String = c.R.ToString("X")
				If (cr.Length = 1) Then cr = "0" & cr
				Dim cg As String = c.G.ToString("X")
				If (cg.Length = 1) Then cg = "0" & cg
				Dim cb As String = c.B.ToString("X")
				If (cb.Length = 1) Then cb = "0" & cb

				ColorString = "#" & cr & cg & cb
			End If

			GetColorString = ColorString
		End If
	End Function

End Module
