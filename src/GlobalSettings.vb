Option Explicit On
Option Strict On
Public Class EmbeddedSettings '內嵌設定檔
    ''' <summary>語言</summary>
    Public Language As UiLanguage = UiLanguage.English
End Class

Friend Module GlobalSettings
    ''' <summary>全局設定檔實體</summary>
    Public Settings As New EmbeddedSettings

    ''' <summary>
    ''' Runs once before Settings is first used, replacing the English default.
    ''' </summary>
    Sub New()
        Settings.Language = UiLanguage.TraditionalChinese
    End Sub
End Module
