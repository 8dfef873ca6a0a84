' Holds the module-wide current language, which defaults to Francais and can be read or replaced
' with GetLanguage and SetLanguage. GetString looks up numbered strings in the matching English or
' Francais resources.
Imports System.Globalization


Public Module Language
    Private _CurrentLanguage As LanguageSelection = LanguageSelection.Francais

    Public Function GetLanguage() As LanguageSelection
        Return _CurrentLanguage
    End Function
    Friend Function GetString(ByVal StringID As Integer, Optional ByVal LangueID As LanguageSelection = 0) As String
        Dim rm As Resources.ResourceManager = Nothing
        Dim lang As Integer = _CurrentLanguage
        ' A LangueID of 0, the default, keeps the current language; any positive value overrides
        ' it for this one lookup.
        If (LangueID > 0) Then lang = LangueID

        Select Case lang
            Case LanguageSelection.English
                rm = English.ResourceManager
                ' The culture is assigned only when still unset, so later lookups reuse it.
                If English.Culture Is Nothing Then
                    English.Culture = CultureInfo.GetCultureInfo("en")
                End If
            Case LanguageSelection.Francais
                rm = Francais.ResourceManager
                If Francais.Culture Is Nothing Then
                    Francais.Culture = CultureInfo.GetCultureInfo("fr")
                End If
            Case Else
                rm = English.ResourceManager
                ' An unrecognised language falls back to English and also switches the shared
                ' current language to English.
                SetLanguage(LanguageSelection.English)
        End Select

        ' Keys are "STR_" plus the number, so 150 looks up "STR_150".
        Return rm.GetString("STR_" & StringID.ToString)
    End Function

    Friend Function GetString(ByVal value As String) As String
        Return value
    End Function
    Public Sub SetLanguage(ByVal language As LanguageSelection)
        _CurrentLanguage = language
    End Sub

End Module
