''' <summary>
''' No member has the value 0, so an unset LanguageSelection holds an unnamed value.
''' </summary>
Public Enum LanguageSelection
    ''' <summary>
    ''' Language.GetString reads it as "the language chosen with SetLanguage".
    ''' </summary>
    Current = -1
    English = 1
    Francais = 2
End Enum
