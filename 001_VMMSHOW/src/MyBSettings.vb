Imports System.Text
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace VMMSHOW
Public Class MyBSettings


	'-- persistent preference items cache --
	Protected Shared m_Preferences As Hashtable

	'-- use this to turn off autosave, or to throw errors when modifying the -- 
	'-- database directly fails. --
	Protected Shared m_AutoSave As Boolean
	Public Shared Property AutoSave() As Boolean
		Get
			Return m_AutoSave
		End Get
		Set(ByVal value As Boolean)
			m_AutoSave = value
		End Set
	End Property

	'-- codepage 1252 encoding --
	Protected Shared ReadOnly CodePage1252 As Encoding = Encoding.GetEncoding(1252)

	Private Shared Sub DeleteDataItem(Setting As SettingData)
		Throw New Exception("DeleteDataItem is not coded!")
	End Sub
	Private Shared Sub SaveNewDataItem(Setting As SettingData)
		Throw New Exception("SaveNewDataItem is not coded!")
	End Sub
	Private Shared Sub UpdateDataItem(Setting As SettingData)
		Throw New Exception("UpdateDataItem is not coded!")
	End Sub

	'-- items stored in preference cache --
	Protected Class SettingData
		Public ID As Integer
		Public Group As String
		Public Key As String
		Public Persist As Boolean
		Public IsDirty As Boolean

		Private m_Value As String
		Public Property Value() As String
			Get
				Return m_Value
			End Get
			Set(ByVal value As String)
				' IsDirty is raised only when the text actually changes, so assigning the same
				' string leaves the flag as it was.
				If m_Value <> value Then
					IsDirty = True
					m_Value = value
				End If
			End Set
		End Property

		Public Sub New()
		End Sub
		''' <summary>
		''' Builds an item from data read off disk by FetchPreferences. It already matches the file,
		''' so it starts clean and marked to persist.
		''' </summary>
		Public Sub New(Data As PersistData)
			Me.Key = Data.Key
			Me.m_Value = Data.Value
			Me.IsDirty = False
			Me.Persist = True
		End Sub
		''' <summary>
		''' Builds an item for a new runtime value. It starts dirty and not persisted;
		''' SavePreference sets Persist straight after.
		''' </summary>
		Public Sub New(Key As String, Value As String)
			Me.Key = Key
			Me.m_Value = Value
			IsDirty = True
			Me.Persist = False
		End Sub

		Public Function GetData() As PersistData
			Dim Data As New PersistData
			Data.Key = Key
			Data.Value = Value
			Return Data
		End Function

		''' <summary>
		''' Uses Overloads, not Overrides, so the Hashtable never calls this. FetchPreferences calls
		''' it explicitly to get the integer key.
		''' </summary>
		Public Overloads Function GetHashCode() As Integer
			Return HashCode(Me.Key)
		End Function

		''' <summary>
		''' The cache is keyed by this integer, not by the key text. UCase makes keys
		''' case-insensitive, so "Theme" and "THEME" share one slot. Every lookup, add and remove
		''' must go through this function.
		''' </summary>
		Public Overloads Shared Function HashCode(Key As String) As Integer
			Return UCase(Key).GetHashCode
		End Function

	End Class

	'-- struct for serialisation --
	<Serializable()> _
	Public Structure PersistData
		Public Key As String
		Public Value As String
	End Structure

	''' <summary>
	''' The runtime type of DefaultValue chooses how the stored string is decoded. For example, with
	''' a default of 0 (Integer) and a stored "42", Convert.ChangeType returns the Integer 42. A key
	''' that is not cached returns DefaultValue unchanged.
	''' </summary>
	Public Shared Function GetPreference(Key As String, DefaultValue As Object) As Object

		'-- store preference if it hasn't been fetched already --
		InitCache()

		'-- check if preference has been cached and return the value --
		'-- if it has. Otherwise, return the default value. --
		If m_Preferences.ContainsKey(SettingData.HashCode(Key)) Then
			With DirectCast(m_Preferences(SettingData.HashCode(Key)), SettingData)

				'-- check null values --
				If .Value Is Nothing Then Return DefaultValue

				'-- trivially return dates (they can look like numbers) --
				If TypeOf DefaultValue Is Date Then
					' SavePreference writes dates as tick counts, so the date is rebuilt from a
					' Long.
					Return New Date(Long.Parse(.Value))
				End If

				'-- convertible -> convert --
				If TypeOf DefaultValue Is IConvertible Then
					' Enums are IConvertible, but Convert.ChangeType cannot convert text to an
					' enum type. Enum.Parse reads back the member name that SavePreference wrote.
					If DefaultValue.GetType.IsEnum Then
						Return [Enum].Parse(DefaultValue.GetType, .Value)
					Else
						Return Convert.ChangeType(.Value, DefaultValue.GetType)
					End If
				End If

				'-- serialisable -> deserialise --
				If TypeOf DefaultValue Is Runtime.Serialization.ISerializable OrElse _
					TypeOf DefaultValue Is ValueType OrElse _
					IsArray(DefaultValue) OrElse _
					DefaultValue Is Nothing OrElse DefaultValue.GetType.IsSerializable Then
					' This branch also handles a Nothing default. The string is turned back into
					' bytes through code page 1252 and deserialized. Any failure falls back to
					' DefaultValue instead of throwing.
					Dim Bytes As Byte()
					Dim Deserialize As New BinaryFormatter
					Bytes = CodePage1252.GetBytes(.Value)
					Dim Stream As New MemoryStream(Bytes)
					Try
						Return Deserialize.Deserialize(Stream)
					Catch ex As Exception
						Return DefaultValue
					End Try
				End If

				'-- unable to convert or deserialise --
				Throw New ArgumentException("Unable to restore value of type '" & _
					TypeName(DefaultValue) & "'.")
			End With
		Else
			Return DefaultValue
		End If
	End Function

	''' <summary>
	''' Nothing removes the key; any other value is encoded to a string. The type tests run in the
	''' same order as in GetPreference so a value can be read back. Persist is only ever raised on
	''' an existing item, never lowered.
	''' </summary>
	Public Shared Sub SavePreference(Key As String, Value As Object, Persist As Boolean)

		'-- store preference if it hasn't been fetched already --
		InitCache()

		'-- check if preference has not been cached --
		Dim Setting As SettingData
		Dim Hash As Integer = SettingData.HashCode(Key)
		If Value Is Nothing Then

			'-- delete value --
			If m_Preferences.ContainsKey(Hash) Then
				Setting = DirectCast(m_Preferences(Hash), SettingData)
				m_Preferences.Remove(Hash)
				' The item is removed from the cache either way. The per-item write happens only
				' for persisted items while AutoSave is on.
				If Persist AndAlso AutoSave Then
					DeleteDataItem(Setting)
				End If
			End If

		Else
			'-- something to write --

			'-- convert to string representation --
			Dim Data As String
			If TypeOf Value Is Date Then
				' Date must be tested before IConvertible, because Date is IConvertible. Otherwise
				' it would be saved as date text, which Long.Parse in GetPreference cannot read.
				Data = CDate(Value).Ticks.ToString

			ElseIf TypeOf Value Is IConvertible Then
				Data = CStr(Convert.ChangeType(Value, TypeCode.String))

			ElseIf TypeOf Value Is Runtime.Serialization.ISerializable OrElse _
				TypeOf Value Is ValueType OrElse _
				IsArray(Value) OrElse _
				Value.GetType.IsSerializable Then

				Dim Stream As New MemoryStream
				Dim Serialize As New BinaryFormatter
				Try
					Serialize.Serialize(Stream, Value)
					Data = CodePage1252.GetString(Stream.GetBuffer)
				Catch ex As Exception
					Throw New ArgumentException("Unable to serialize value of type '" & _
					TypeName(Value) & "'.")
				End Try
			Else
				Throw New ArgumentException("Unable to save value of type '" & _
				TypeName(Value) & "'.")
			End If

			If m_Preferences.ContainsKey(Hash) Then

				'-- update value --
				Setting = DirectCast(m_Preferences(Hash), SettingData)
				' Persist is raised before the equality check, so an unchanged value can still
				' become persisted at the next SavePreferences.
				If Persist Then Setting.Persist = True
				If Setting.Value = Data Then
					'-- nothing to write --
					Exit Sub
				End If
				Setting.Value = Data
				If Persist AndAlso AutoSave Then
					UpdateDataItem(Setting)
				End If
			Else
				'-- new value --
				Setting = New SettingData(Key, Data)
				' This overrides the False set by the constructor, taking the caller's choice.
				Setting.Persist = Persist
				m_Preferences.Add(Hash, Setting)
				If Persist AndAlso AutoSave Then
					SaveNewDataItem(Setting)
				End If
			End If

		End If

	End Sub

	Private Shared Sub InitCache()
		' The cache loads lazily from the default file on first use.
		If m_Preferences Is Nothing Then
			FetchPreferences()
		End If
	End Sub

	'----------
	Public Shared Function DefaultFileName() As String
		Return "c:\AMPS\quameno\xml\MySettings.xml"
	End Function

	''' <summary>
	''' The cache is replaced with a new Hashtable before reading. Unsaved cached entries are
	''' dropped, and a missing file leaves the cache empty.
	''' </summary>
	Public Shared Sub FetchPreferences(Optional FileName As String = "")

		If FileName = "" Then
			FileName = DefaultFileName()
		End If

		m_Preferences = New Hashtable
		If File.Exists(FileName) Then

			'-- read serialised data --
			Dim Formatter As New BinaryFormatter
			Dim Data As PersistData()
			Dim FStream As FileStream
			Try
				FStream = File.OpenRead(FileName)
			Catch ex As Exception
				Throw New Exception("Unable to read from file: " & ex.Message, ex)
			End Try
			Try
				Data = DirectCast(Formatter.Deserialize(FStream), PersistData())
			Catch ex As Exception
				Try
					' The stream is closed before the wrapped error is thrown, so the file is not
					' left open.
					FStream.Close()
				Catch
				End Try
				Throw New Exception("Unable to deserialize: " & ex.Message, ex)
			End Try
			Try
				FStream.Close()
			Catch
			End Try

			'-- load data --
			Dim Setting As SettingData
			For I As Integer = 0 To Data.Length - 1
				Setting = New SettingData(Data(I))
				' Hashtable.Add throws on a duplicate key, so two stored keys that differ only in
				' case make loading fail.
				m_Preferences.Add(Setting.GetHashCode, Setting)
			Next

		End If

	End Sub

	Public Shared Sub SavePreferences(Optional FileName As String = "")

		' Nothing is written if the cache was never loaded or set.
		If Not m_Preferences Is Nothing Then

			If FileName = "" Then
				FileName = DefaultFileName()
			End If

			Dim Count As Integer = 0
			Dim Setting As SettingData
			' A VB array bound gives Count+1 slots. For example, with 3 cached items of which 2
			' are persisted, Data(0..3) is filled to Count=2 and later trimmed to Data(0..1).
			Dim Data(m_Preferences.Count) As PersistData
			For Each entry As DictionaryEntry In m_Preferences
				Setting = DirectCast(entry.Value, SettingData)
				If Setting.Persist Then
					Data(Count) = Setting.GetData
					Count += 1
				End If
			Next

			'-- remove old file --
			If File.Exists(FileName) Then
				Try
					' The old file is deleted before the zero-count check, so when nothing is
					' persisted no file remains.
					File.Delete(FileName)
				Catch ex As Exception
					Throw New Exception("Unable to remove file: " & FileName & vbNewLine & ex.Message, ex)
				End Try
			End If

			If Count = 0 Then Exit Sub

			'-- remove empty items --
			ReDim Preserve Data(Count - 1)

			'-- create dir if necessary --
			Dim FInfo As New FileInfo(FileName)
			Dim FStream As FileStream
			Try
				If Not Directory.Exists(FInfo.Directory.FullName) Then
					Directory.CreateDirectory(FInfo.Directory.FullName)
				End If
				FStream = File.Create(FileName)
			Catch ex As Exception
				Throw New Exception("Unable to create file: " & FileName & vbNewLine & ex.Message, ex)
			End Try

			'-- serialise and write to file --
			Dim Formatter As New BinaryFormatter
			Try
				Formatter.Serialize(FStream, Data)
			Catch ex As Exception
				Try
					FStream.Close()
					' A partly written file is removed when serialization fails.
					File.Delete(FileName)
				Catch
				End Try
				Throw New Exception("Serialization failed: " & ex.Message, ex)
			End Try
			Try
				FStream.Close()
			Catch
			End Try

		End If

	End Sub

End Class
End Namespace
