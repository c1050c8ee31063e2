Imports System.IO

''' <summary>UserPreferences, the public preference store: its file round trip and AutoSave.</summary>
Public Class PreferenceStoreTests

    <Fact>
    Public Sub PreferencesRoundTripThroughTheirFile()
        Dim Path As String = IO.Path.GetFullPath("prefs.dat")
        Dim Calibrated As New Date(2026, 12, 15, 8, 30, 0)
        ' Fetching from a path that has no file starts the store empty, so only the values saved
        ' below can be read back.
        UserPreferences.FetchPreferences(Path & ".none")
        UserPreferences.SavePreference("Examiner", "J. Smith", True)
        UserPreferences.SavePreference("Booth", 3, True)
        UserPreferences.SavePreference("Calibrated", Calibrated, True)
        ' Values saved with False stay in memory only; saving the same key again with True makes
        ' it persisted, so it survives the round trip.
        UserPreferences.SavePreference("Session only", "x", False)
        UserPreferences.SavePreference("Kept later", "y", False)
        UserPreferences.SavePreference("Kept later", "y", True)
        UserPreferences.SavePreferences(Path)
        UserPreferences.FetchPreferences(Path)
        ' The lower-case key finds the value saved as Examiner, so keys match regardless of case;
        ' the integer and the date come back as their own types.
        Assert.Equal("J. Smith", UserPreferences.GetPreference("examiner", ""))
        Assert.Equal(3, UserPreferences.GetPreference("Booth", 0))
        Assert.Equal(Calibrated, UserPreferences.GetPreference("Calibrated", Date.MinValue))
        ' The session-only entry is gone after the reload, so its default comes back.
        Assert.Equal("none", UserPreferences.GetPreference("Session only", "none"))
        Assert.Equal("y", UserPreferences.GetPreference("Kept later", "none"))
    End Sub

    <Fact>
    Public Sub WithAutoSaveEachPersistedChangeIsInTheFileAtOnce()
        Dim Path As String = UserPreferences.DefaultFileName()
        ' With no file at the default name, only this test's entries can be read back.
        File.Delete(Path)
        UserPreferences.FetchPreferences()
        UserPreferences.AutoSave = True
        Try
            ' FetchPreferences reads the file again, dropping what is only in memory.
            UserPreferences.SavePreference("Examiner", "J. Smith", True)
            UserPreferences.SavePreference("Booth", 3, True)
            UserPreferences.FetchPreferences()
            Assert.Equal("J. Smith", UserPreferences.GetPreference("Examiner", ""))
            UserPreferences.SavePreference("Examiner", "A. Jones", True)
            UserPreferences.FetchPreferences()
            Assert.Equal("A. Jones", UserPreferences.GetPreference("Examiner", ""))
            ' Saving Nothing removes the key from the file, while the other key stays.
            UserPreferences.SavePreference("Examiner", Nothing, True)
            UserPreferences.FetchPreferences()
            Assert.Equal("none", UserPreferences.GetPreference("Examiner", "none"))
            Assert.Equal(3, UserPreferences.GetPreference("Booth", 0))
        Finally
            ' AutoSave is shared, so it is turned off and the file removed even when an assertion
            ' fails.
            UserPreferences.AutoSave = False
            File.Delete(Path)
        End Try
    End Sub

End Class
