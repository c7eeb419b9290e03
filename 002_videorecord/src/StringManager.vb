' Looks up UI strings lazily, on the first getString call; init maps registry language ids to
' resource managers and falls back to the base uistrings for unmatched ids.
Imports Microsoft


Module StringManager



    Dim registryLangIdToLanguageCode As New Dictionary(Of Integer, Resources.ResourceManager)
    Dim languageFile As Resources.ResourceManager = Nothing

    Private Sub init()
        registryLangIdToLanguageCode.Add(7, My.Resources.uistrings_de.ResourceManager)
        registryLangIdToLanguageCode.Add(9, My.Resources.uistrings.ResourceManager)
        registryLangIdToLanguageCode.Add(12, My.Resources.uistrings_fr.ResourceManager)
        registryLangIdToLanguageCode.Add(22, My.Resources.uistrings_pt.ResourceManager)
        registryLangIdToLanguageCode.Add(16, My.Resources.uistrings_it.ResourceManager)
        registryLangIdToLanguageCode.Add(10, My.Resources.uistrings_es.ResourceManager)

        Dim registryLangIdStr As String
        Dim registryLangId As Integer

        ' If the key is absent, GetValue yields Nothing, CStr turns it into an empty string,
        ' TryParse leaves 0, and the lookup below falls back.
        registryLangIdStr = CStr(Microsoft.Win32.Registry.GetValue(CaptureControl.garlatorRegFolder, "InstallationLanguage", "9"))
        Integer.TryParse(registryLangIdStr, registryLangId)

        If Not registryLangIdToLanguageCode.TryGetValue(registryLangId, languageFile) Then
            languageFile = My.Resources.uistrings.ResourceManager
        End If
    End Sub

    Public Function getString(id As String) As String
        ' init runs only while languageFile is Nothing; a second run would throw, because Add
        ' rejects keys already present.
        If IsNothing(languageFile) Then
            init()
        End If

        Return languageFile.GetString(id)
    End Function

End Module
