' Stands in for Windows' COM type library of the web browser control (SHDocVw, shdocvw.dll):
' only the interfaces and enums that src/SHDocVw/SHDocVW.vb implements or uses.
Namespace Global.SHDocVw

    Public Enum OLECMDID
        OLECMDID_OPEN = 1
        OLECMDID_NEW = 2
        OLECMDID_SAVE = 3
        OLECMDID_SAVEAS = 4
        OLECMDID_SAVECOPYAS = 5
        OLECMDID_PRINT = 6
        OLECMDID_PRINTPREVIEW = 7
        OLECMDID_PAGESETUP = 8
        OLECMDID_REFRESH = 22
        OLECMDID_STOP = 23
    End Enum

    Public Enum OLECMDF
        OLECMDF_SUPPORTED = 1
        OLECMDF_ENABLED = 2
        OLECMDF_LATCHED = 4
        OLECMDF_NINCHED = 8
    End Enum

    Public Enum OLECMDEXECOPT
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum

    Public Interface IWebBrowser
        Sub GoBack()
        Sub GoForward()
        Sub GoHome()
        Sub GoSearch()
        Sub Navigate(ByVal URL As String, ByRef Flags As Object, ByRef TargetFrameName As Object, ByRef PostData As Object, ByRef Headers As Object)
        Sub Refresh()
        Sub Refresh2(ByRef Level As Object)
        Sub [Stop]()
    End Interface

    Public Interface IWebBrowser2
        Sub GoBack()
        Sub GoForward()
        Sub GoHome()
        Sub GoSearch()
        Sub Navigate(ByVal URL As String, ByRef Flags As Object, ByRef TargetFrameName As Object, ByRef PostData As Object, ByRef Headers As Object)
        Sub Refresh()
        Sub Refresh2(ByRef Level As Object)
        Sub [Stop]()
    End Interface

    Public Interface WebBrowser_V1
        Sub GoBack()
        Sub GoForward()
        Sub GoHome()
        Sub GoSearch()
        Sub Navigate(ByVal URL As String, ByRef Flags As Object, ByRef TargetFrameName As Object, ByRef PostData As Object, ByRef Headers As Object)
        Sub Refresh()
        Sub Refresh2(ByRef Level As Object)
        Sub [Stop]()
        Sub Quit()
        Sub ClientToWindow(ByRef pcx As Integer, ByRef pcy As Integer)
        Sub PutProperty(ByVal [Property] As String, ByVal vtValue As Object)
        Function GetProperty(ByVal [Property] As String) As Object
        Sub Navigate2(ByRef URL As Object, ByRef Flags As Object, ByRef TargetFrameName As Object, ByRef PostData As Object, ByRef Headers As Object)
        Function QueryStatusWB(ByVal cmdID As OLECMDID) As OLECMDF
        Sub ExecWB(ByVal cmdID As OLECMDID, ByVal cmdexecopt As OLECMDEXECOPT, ByRef pvaIn As Object, ByRef pvaOut As Object)
        Sub ShowBrowserBar(ByRef pvaClsid As Object, ByRef pvarShow As Object, ByRef pvarSize As Object)
        ReadOnly Property ReadyState() As tagREADYSTATE
    End Interface

    ''' <summary>
    ''' Empty in this stub, whereas the real DWebBrowserEvents_Event declares the browser's events,
    ''' such as BeforeNavigate and NavigateComplete.
    ''' </summary>
    Public Interface DWebBrowserEvents_Event
    End Interface

    ''' <summary>
    ''' Likewise empty, whereas the real one declares BeforeNavigate2, DocumentComplete and the
    ''' other events.
    ''' </summary>
    Public Interface DWebBrowserEvents2_Event
    End Interface

End Namespace
