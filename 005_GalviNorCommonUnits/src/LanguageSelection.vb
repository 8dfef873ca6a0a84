''' <summary>
''' No member has the value 0, so an unset LanguageSelection holds an unnamed value.
''' </summary>
Public Enum LanguageSelection
    English = 1
    Francais = 2
End Enum
