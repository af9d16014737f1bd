''' <summary>
''' Languages the user interface can be shown in; GlobalSettings starts with TraditionalChinese.
''' </summary>
Public Enum UiLanguage
    English
    TraditionalChinese
End Enum
