Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary


''' <summary>
''' Keeps named string settings in one shared cache that is loaded from a binary file when first
''' needed. GetPreference and SavePreference convert typed values to and from strings, and
''' SavePreferences writes back only the entries flagged to persist.
''' </summary>
Public Class UserPreferences
    Protected Shared m_AutoSave As Boolean
    ''' <summary>
    ''' Keyed by SettingData.HashCode of the key rather than by the key text, with SettingData
    ''' values. It stays Nothing until InitCache or FetchPreferences runs.
    ''' </summary>
    Protected Shared m_Preferences As Hashtable
    ''' <summary>
    ''' Carries serialized bytes inside a string: each byte maps to one character and back, so
    ''' GetPreference can rebuild the bytes that SavePreference encoded.
    ''' </summary>
    Protected Shared ReadOnly CodePage1252 As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)

    Public Shared Property AutoSave() As Boolean
        Get
            Return m_AutoSave
        End Get
        Set(ByVal value As Boolean)
            ' When True, each SavePreference call with Persist set that adds, changes or removes
            ' an entry rewrites the whole file at once. When False, changes wait for an explicit
            ' SavePreferences.
            m_AutoSave = value
        End Set
    End Property

    Public Shared Function GetPreference(ByVal [Key] As String, ByVal DefaultValue As Object) As Object
        ' return the preference value identified by key.
        ' converts the value to the type of DefaultValue if possible, returning DefaultValue if not.

        InitCache()

        ' The lookup ignores case: "Width" and "WIDTH" both hash the text "WIDTH", so either one
        ' finds the same entry.
        If m_Preferences.ContainsKey(SettingData.HashCode([Key])) Then
            Dim Data As SettingData = CType(m_Preferences.Item(SettingData.HashCode([Key])), SettingData)
            Dim sVal As String = Data.Value

            ' These branches mirror SavePreference. A Date was stored as its Ticks count, so
            ' Long.Parse rebuilds it exactly.
            If TypeOf DefaultValue Is DateTime Then
                Return New Date(Long.Parse(sVal))
            ElseIf TypeOf DefaultValue Is IConvertible Then
                Dim TypeInfo As Type = DefaultValue.GetType
                ' Enums are IConvertible, and SavePreference stored their name, such as "Blue", so
                ' Enum.Parse turns that name back into the enum value.
                If TypeInfo.IsEnum Then
                    Return [Enum].Parse(TypeInfo, sVal)
                Else
                    ' If the stored text does not fit the type, ChangeType throws, and that
                    ' exception reaches the caller, unlike the binary branch below.
                    Return Convert.ChangeType(sVal, TypeInfo)
                End If
            ElseIf TypeOf DefaultValue Is ISerializable OrElse _
                   TypeOf DefaultValue Is ValueType OrElse _
                   IsArray(DefaultValue) OrElse _
                   DefaultValue Is Nothing OrElse _
                   DefaultValue.GetType.IsSerializable Then
                ' Reverses SavePreference's encoding by turning the stored string back into raw
                ' bytes. A Nothing default also lands here, so any serialized object can be read
                ' without a typed default.
                Dim b() As Byte = CodePage1252.GetBytes(sVal)
                Dim m As New IO.MemoryStream(b)
                Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter

                Try
                    Return f.Deserialize(m)
                Catch ex As Exception
                    ' Corrupt or incompatible data falls back to the default instead of throwing.
                    Return DefaultValue
                End Try
            Else
                Throw New ArgumentException("Unable to restore value of type '" & TypeName(DefaultValue) & "'.")
            End If
        Else
            ' A missing key returns DefaultValue and leaves the cache unchanged.
            Return DefaultValue
        End If
    End Function

    Public Shared Sub SavePreference(ByVal [Key] As String, ByVal Value As Object, ByVal Persist As Boolean)
        ' save the given key/value pair.  convert Value to a string by:
        ' 1. use the value itself, if it is already a string.
        ' 2. convert using CStr, if the object implements IConvertable
        ' 3. serialize the object to string, if it is serializable

        InitCache()

        Dim hash As Integer = SettingData.HashCode([Key])
        ' Passing Nothing removes the entry. The file is rewritten only when both Persist and
        ' AutoSave are set.
        If Value Is Nothing Then
            ' remove if exists
            Dim Data As SettingData
            If m_Preferences.ContainsKey(hash) Then
                Data = CType(m_Preferences.Item(hash), SettingData)
                m_Preferences.Remove(hash)
                If Persist AndAlso m_AutoSave Then
                    DeleteDataItem(Data)
                End If
            End If
        Else
            Dim sVal As String
            If TypeOf Value Is Date Then
                ' Ticks keep the full precision, so milliseconds survive the round trip through
                ' GetPreference.
                sVal = CDate(Value).Ticks.ToString
            ElseIf TypeOf Value Is IConvertible Then
                sVal = CStr(Convert.ChangeType(Value, TypeCode.String))
            ElseIf TypeOf Value Is ISerializable OrElse _
                   TypeOf Value Is ValueType OrElse _
                   IsArray(Value) OrElse _
                   Value.GetType.IsSerializable Then
                Dim m As New IO.MemoryStream
                Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter

                Try
                    f.Serialize(m, Value)
                    ' Each byte of the buffer becomes one character of the stored string (see
                    ' CodePage1252).
                    sVal = CodePage1252.GetString(m.GetBuffer)
                Catch ex As Exception
                    Throw New ArgumentException("Unable to serialize value of type '" & TypeName(Value) & "'.")
                End Try

            Else
                Throw New ArgumentException("Unable to save value of type '" & TypeName(Value) & "'.")
            End If

            Dim Data As SettingData
            If m_Preferences.ContainsKey(hash) Then
                ' already exists
                Data = CType(m_Preferences.Item(hash), SettingData)
                ' Does nothing when the text is unchanged and the call would not raise Persist
                ' from False to True. Persist is only ever set to True here, so a persisted entry
                ' never goes back to unpersisted.
                If Data.Value = sVal AndAlso (Data.Persist Or Not Persist) Then
                    ' has not been modified.  nothing to do.
                    Return
                Else
                    Data.Value = sVal
                    If Persist Then Data.Persist = True

                    If Persist AndAlso m_AutoSave Then
                        UpdateDataItem(Data)
                    End If
                End If
            Else
                ' does not exist, create new data
                Data = New SettingData([Key], sVal)
                ' An entry with Persist set to False lives only in the cache and is skipped by
                ' SavePreferences.
                Data.Persist = Persist

                m_Preferences.Add(hash, Data)

                If Persist AndAlso m_AutoSave Then
                    SaveNewDataItem(Data)
                End If
            End If

        End If
    End Sub

    Private Shared Sub InitCache()
        ' Loads the file on the first Get or Save; later calls reuse the cache.
        If m_Preferences Is Nothing Then
            FetchPreferences()
        End If
    End Sub

    Public Shared Function DefaultFileName() As String
        DefaultFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        ' The result has the form <ApplicationData>\<ProductName>\Preferences.dat. SavePreferences
        ' creates the folder if it is absent.
        DefaultFileName &= "\" & System.Windows.Forms.Application.ProductName
        DefaultFileName &= "\Preferences.dat"
    End Function

    ''' <summary>
    ''' Replaces the cache entirely, so unsaved changes are discarded. A missing file gives an empty
    ''' cache, not an error.
    ''' </summary>
    Public Shared Sub FetchPreferences(Optional ByVal FileName As String = "")
        If FileName = "" Then FileName = DefaultFileName()
        ' load preferences.  all previous preferences will be tossed out.

        ' initialize empty settings
        m_Preferences = New Hashtable  ' make it empty

        If File.Exists(FileName) Then
            Dim f As New BinaryFormatter
            Dim d() As PersistData, i As Integer
            Dim s As SettingData

            Dim fl As FileStream
            Try
                fl = File.OpenRead(FileName)
            Catch ex As Exception
                Throw New Exception("Unable to read from file: " & ex.Message, ex)
            End Try

            Try
                ' Expects the PersistData array that SavePreferences writes; any other content
                ' raises an exception that wraps the inner one.
                d = CType(f.Deserialize(fl), PersistData())
            Catch ex As Exception
                fl.Close()
                Throw New Exception("Unable to deserialize: " & ex.Message, ex)
            End Try

            Try
                fl.Close()
            Catch
            End Try

            For i = 0 To d.Length - 1
                ' Loaded entries are marked persisted and not dirty, so the next save writes them
                ' back.
                s = New SettingData(d(i))
                ' Hashtable.Add throws on a duplicate key, so two stored keys that differ only in
                ' case stop the load.
                m_Preferences.Add(s.GetHashCode, s)
            Next
        End If
    End Sub

    Public Shared Sub SavePreferences(Optional ByVal FileName As String = "")
        If Not m_Preferences Is Nothing Then
            If FileName = "" Then FileName = DefaultFileName()
            Dim i As Integer = 0

            ' A VB array bound is its upper index, so 3 entries give 4 slots (0 to 3). Only
            ' persisted entries are copied, and the ReDim below trims the unused tail: with i = 3
            ' the array becomes d(0 to 2).
            Dim d(m_Preferences.Count) As PersistData
            For Each en As DictionaryEntry In m_Preferences
                Dim s As SettingData = CType(en.Value, SettingData)
                If s.Persist Then
                    d(i) = s.GetData
                    i = i + 1
                End If
            Next

            If IO.File.Exists(FileName) Then
                Try
                    ' The old file is deleted first, so when nothing is persisted (i = 0) no file
                    ' remains.
                    File.Delete(FileName)
                Catch ex As Exception
                    Throw New Exception("Unable to remove file: " & FileName & vbCrLf & ex.Message, ex)
                End Try
            End If

            If i = 0 Then
                Exit Sub
            ElseIf i < d.Length Then
                ReDim Preserve d(i - 1)
            End If

            Dim fi As New FileInfo(FileName)
            Dim f As FileStream
            Try
                ' Creates the product folder on the first save.
                If Not Directory.Exists(fi.Directory.FullName) Then Directory.CreateDirectory(fi.Directory.FullName)
                f = File.Create(FileName)
            Catch ex As Exception
                Throw New Exception("Unable to create file: " & FileName & vbCrLf & ex.Message, ex)
            End Try
            Dim l As New BinaryFormatter
            Try
                l.Serialize(f, d)
            Catch ex As Exception
                Throw New Exception("Serialization failed: " & ex.Message, ex)
            End Try
            Try
                f.Close()
            Catch
            End Try
        End If
    End Sub

    <Serializable()> _
    Public Structure PersistData
        Public Key As String
        Public Value As String
    End Structure
    ''' <summary>
    ''' One cached setting: its key, its text value, whether it belongs in the file, and whether it
    ''' changed since it was loaded.
    ''' </summary>
    Protected Class SettingData
        Public ID As Integer
        Public Group As String
        Public Key As String
        Public Persist As Boolean
        Public IsDirty As Boolean
        Private m_Value As String

        Public Sub New()
            ' empty constructor, all members must be set manually
        End Sub

        Public Sub New(ByVal Data As PersistData)
            Me.Key = Data.Key
            ' Assigning Value marks the entry dirty, so IsDirty is reset after it for data just
            ' loaded from the file.
            Me.Value = Data.Value
            Me.IsDirty = False
            Me.Persist = True
        End Sub

        Public Sub New(ByVal [Key] As String, ByVal Value As String)
            Me.Key = [Key]
            Me.Value = Value
            Me.IsDirty = True
            Me.Persist = False
        End Sub

        Public Property Value() As String
            Get
                Return Me.m_Value
            End Get
            Set(ByVal value As String)
                ' Assigning the same text again leaves IsDirty as it was.
                If Me.m_Value <> value Then
                    Me.IsDirty = True
                    Me.m_Value = value
                End If
            End Set
        End Property

        Public Function GetData() As PersistData
            Return New PersistData With {.Key = Key, .Value = Value}
        End Function

        Public Function GetHashCode() As Integer
            Return HashCode(Key)
        End Function
        Public Overloads Shared Function HashCode(ByVal [Key] As String) As Integer
            ' The cache compares only this number, so upper-casing makes lookups case-insensitive.
            ' Two keys with the same hash code map to one entry.
            Return (UCase([Key])).GetHashCode
        End Function
    End Class

    ''' <summary>
    ''' These three helpers do not use the setting passed in; each one rewrites the full file from
    ''' the cache.
    ''' </summary>
    Private Shared Sub DeleteDataItem(ByVal [Setting] As SettingData)
        ' delete [Setting]'s data record: the preferences file is written again
        SavePreferences()
    End Sub

    Private Shared Sub SaveNewDataItem(ByVal [Setting] As SettingData)
        ' create new [Setting] data record: the preferences file is written again
        SavePreferences()
    End Sub

    Private Shared Sub UpdateDataItem(ByVal [Setting] As SettingData)
        ' update [Setting]'s data record: the preferences file is written again
        SavePreferences()
    End Sub

End Class
