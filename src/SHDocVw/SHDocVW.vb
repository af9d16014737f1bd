' Declares managed interop definitions for a COM web-browser type library: a ready-state enum, an
' IDispatch-only event interface with matching delegates, and an imported browser class. The class
' is marked ComImport, so creating it activates the registered COM class named by its GUID. The
' runtime routes each empty member body marked InternalCall to that COM object instead of running
' managed code. Public members answer calls made through IWebBrowser and WebBrowser_V1, and
' private explicit implementations answer the same operations through IWebBrowser2. Dispatch ids,
' marshalling attributes and event source names form the binary contract with the COM side, so
' editing them changes what the COM object receives.
Imports Dranelix
Namespace Global.SHDocVw
    ''' <summary>
    ''' Load progress reported by the ReadyState property. The explicit values 0 through 4 must
    ''' match the integers the COM side returns, because the runtime converts the raw number
    ''' straight into this enum without checking it.
    ''' </summary>
    Public Enum tagREADYSTATE
        READYSTATE_UNINITIALIZED = 0
        READYSTATE_LOADING = 1
        READYSTATE_LOADED = 2
        READYSTATE_INTERACTIVE = 3
        ''' <summary>
        ''' Highest state in the sequence. Code that waits for a page usually compares against this
        ''' member rather than using greater-than tests, since only the numeric order 0 to 4 is
        ''' fixed here.
        ''' </summary>
        READYSTATE_COMPLETE = 4
    End Enum

    ''' <summary>
    ''' Because the interface is dispatch-only, the COM source calls its methods by the DispId
    ''' values below and not by vtable slot. Those ids must stay exactly as declared or events
    ''' arrive at the wrong handler or not at all.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(), _
     System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden Or System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable), _
     System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch), _
     System.Runtime.InteropServices.GuidAttribute("1611FDDA-445B-11D2-85DE-00C04FA35C89")> _
    Public Interface _SearchAssistantEvents
        ''' <summary>
        ''' PreserveSig keeps the COM signature as written, so a failing HRESULT is not turned into
        ''' a managed exception. The idItem value comes in from the event source as a plain 32-bit
        ''' integer.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig Or System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(1)> _
        Sub OnNextMenuSelect( _
                 <System.Runtime.InteropServices.InAttribute()> ByVal idItem As Integer)
        ''' <summary>
        ''' Parameterless notification with dispatch id 2, which the event source raises by id.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig Or System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(2)> _
        Sub OnNewSearch()
    End Interface

    ''' <summary>
    ''' ComVisibleAttribute(False) keeps this delegate out of any exported type library. Its empty
    ''' signature mirrors OnNewSearch so a managed handler can be attached for that event.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(False)> _
    Public Delegate Sub _SearchAssistantEvents_OnNewSearchEventHandler()

    ''' <summary>
    ''' Signature matches OnNextMenuSelect exactly, including the InAttribute on idItem. A handler
    ''' with a different parameter type would not bind to the event.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(False)> _
    Public Delegate Sub _SearchAssistantEvents_OnNextMenuSelectEventHandler( _
                 <System.Runtime.InteropServices.InAttribute()> ByVal idItem As Integer)

    ''' <summary>
    ''' ComSourceInterfacesAttribute takes one string listing the outgoing event interfaces
    ''' separated by null characters and ended by a double null, which the Chr(0) concatenation
    ''' builds. FCanCreate lets COM create the class directly, and FControl marks it as a control.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(), _
     System.Runtime.InteropServices.GuidAttribute("EAB22AC3-30C1-11CF-A7EB-0000C05BAE0B"), _
     System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None), _
     System.Runtime.InteropServices.ComSourceInterfacesAttribute("SHDocVw.DWebBrowserEvents" + Chr(0) + "SHDocVw.DWebBrowserEvents2" + Chr(0) + Chr(0)), _
     System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate Or System.Runtime.InteropServices.TypeLibTypeFlags.FControl)> _
    Public Class WebBrowser_V1Class
        Implements SHDocVw.IWebBrowser, SHDocVw.WebBrowser_V1, SHDocVw.DWebBrowserEvents_Event, SHDocVw.IWebBrowser2, SHDocVw.DWebBrowserEvents2_Event


        ''' <summary>
        ''' Dispatch ids 100 through 106 on the public navigation members are what late-bound
        ''' callers use to reach these operations. Reusing or shifting an id would redirect those
        ''' calls to a different operation.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(100)> _
        Public Overridable Sub GoBack() Implements SHDocVw.IWebBrowser.GoBack, SHDocVw.WebBrowser_V1.GoBack
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(101)> _
        Public Overridable Sub GoForward() Implements SHDocVw.IWebBrowser.GoForward, SHDocVw.WebBrowser_V1.GoForward
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(102)> _
        Public Overridable Sub GoHome() Implements SHDocVw.IWebBrowser.GoHome, SHDocVw.WebBrowser_V1.GoHome
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(103)> _
        Public Overridable Sub GoSearch() Implements SHDocVw.IWebBrowser.GoSearch, SHDocVw.WebBrowser_V1.GoSearch
        End Sub
        ''' <summary>
        ''' Each ByRef Object marked UnmanagedType.Struct crosses as a pointer to a VARIANT.
        ''' InAttribute means the value is only copied in, so changes the COM side makes are not
        ''' copied back to the caller's variable. The Optional attribute marks the four trailing
        ''' parameters as omissible in the COM signature. URL goes across as a BSTR.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(104)> _
        Public Overridable Sub Navigate( _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                    ByVal URL As String, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef Flags As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef TargetFrameName As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef PostData As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef Headers As Object) Implements SHDocVw.IWebBrowser.Navigate, SHDocVw.WebBrowser_V1.Navigate
        End Sub
        ''' <summary>
        ''' Dispatch id -550 is the reserved standard id for a control's Refresh method. This lets
        ''' generic COM hosts refresh the browser without knowing its custom ids.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(-550)> _
        Public Overridable Sub Refresh() Implements SHDocVw.IWebBrowser.Refresh, SHDocVw.WebBrowser_V1.Refresh
        End Sub
        ''' <summary>
        ''' Level crosses as an optional VARIANT, so one method covers refreshes of different kinds.
        ''' The COM object decides how to read the value.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(105)> _
        Public Overridable Sub Refresh2( _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef Level As Object) Implements SHDocVw.IWebBrowser.Refresh2, SHDocVw.WebBrowser_V1.Refresh2
        End Sub
        ''' <summary>
        ''' Brackets are needed because Stop is a reserved word in Visual Basic. The member name
        ''' seen by interop is still Stop.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(106)> _
        Public Overridable Sub [Stop]() Implements SHDocVw.IWebBrowser.Stop, SHDocVw.WebBrowser_V1.Stop
        End Sub
        ''' <summary>
        ''' The IWebBrowser2 members are private explicit implementations without dispatch ids. They
        ''' can only be called after casting the object to IWebBrowser2, and the runtime still
        ''' forwards each one to the COM object.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_GoBack() Implements SHDocVw.IWebBrowser2.GoBack
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_GoForward() Implements SHDocVw.IWebBrowser2.GoForward
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_GoHome() Implements SHDocVw.IWebBrowser2.GoHome
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_GoSearch() Implements SHDocVw.IWebBrowser2.GoSearch
        End Sub
        ''' <summary>
        ''' Same marshalling as the public Navigate: BSTR URL plus four in-only optional VARIANTs.
        ''' It is reached only through the IWebBrowser2 interface.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_Navigate( _
            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
            ByVal URL As String, _
            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
            ByRef Flags As Object, _
            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
            ByRef TargetFrameName As Object, _
            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
            ByRef PostData As Object, _
            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
            ByRef Headers As Object) Implements SHDocVw.IWebBrowser2.Navigate
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_Refresh() Implements SHDocVw.IWebBrowser2.Refresh
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_Refresh2( _
            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
            ByRef Level As Object) Implements SHDocVw.IWebBrowser2.Refresh2
        End Sub
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Private Sub IWebBrowser2_Stop() Implements SHDocVw.IWebBrowser2.Stop
        End Sub
        ''' <summary>
        ''' Quit and the members after it implement only WebBrowser_V1, so no IWebBrowser or
        ''' IWebBrowser2 counterpart is declared for them here.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Sub Quit() Implements SHDocVw.WebBrowser_V1.Quit
        End Sub
        ''' <summary>
        ''' The two integers are both InAttribute and OutAttribute. The caller passes a client width
        ''' and height, and the COM side writes the adjusted values back into the same variables.
        ''' For example, pcx = 800 goes in and a possibly larger window width comes back in pcx.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Sub ClientToWindow( _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OutAttribute()> _
                    ByRef pcx As Integer, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OutAttribute()> _
                    ByRef pcy As Integer) Implements SHDocVw.WebBrowser_V1.ClientToWindow
        End Sub
        ''' <summary>
        ''' Stores an arbitrary value under a string name on the COM object. vtValue is passed ByVal
        ''' as a VARIANT, so the caller's variable is never changed. GetProperty reads it back by
        ''' the same name.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Sub PutProperty( _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                    ByVal [Property] As String, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                    ByVal vtValue As Object) Implements SHDocVw.WebBrowser_V1.PutProperty
        End Sub
        ''' <summary>
        ''' Returns the VARIANT stored under the given name, converted to Object. Callers must cast
        ''' the result themselves, because the return type carries no static type.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Function GetProperty( _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                    ByVal [Property] As String) _
                    As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Object Implements SHDocVw.WebBrowser_V1.GetProperty
        End Function
        ''' <summary>
        ''' Unlike Navigate, URL here is a ByRef VARIANT rather than a BSTR, so the target may be
        ''' passed as something other than a string. Only the four trailing parameters are marked
        ''' optional; URL must always be supplied.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Sub Navigate2( _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                    ByRef URL As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef Flags As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef TargetFrameName As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef PostData As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef Headers As Object) Implements SHDocVw.WebBrowser_V1.Navigate2
        End Sub
        ''' <summary>
        ''' Takes a command id and returns OLECMDF flag bits describing that command's availability.
        ''' Callers typically check the result before calling ExecWB with the same id.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Function QueryStatusWB( _
                    <System.Runtime.InteropServices.InAttribute()> _
                    ByVal cmdID As SHDocVw.OLECMDID) _
                    As SHDocVw.OLECMDF Implements SHDocVw.WebBrowser_V1.QueryStatusWB
        End Function
        ''' <summary>
        ''' pvaIn is in-only, while pvaOut is both In and Out, so a command can return data through
        ''' it. Pass a variable for pvaOut when the result is needed. cmdexecopt controls how the
        ''' command runs, for example whether it shows user prompts.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Sub ExecWB( _
                    <System.Runtime.InteropServices.InAttribute()> _
                    ByVal cmdID As SHDocVw.OLECMDID, _
                    <System.Runtime.InteropServices.InAttribute()> _
                    ByVal cmdexecopt As SHDocVw.OLECMDEXECOPT, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef pvaIn As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.OutAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef pvaOut As Object) Implements SHDocVw.WebBrowser_V1.ExecWB
        End Sub
        ''' <summary>
        ''' pvaClsid is required and identifies the bar as a VARIANT. pvarShow and pvarSize are
        ''' optional VARIANTs the caller may omit.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
        Public Overridable Sub ShowBrowserBar( _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                    ByRef pvaClsid As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef pvarShow As Object, _
                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional()> _
                    ByRef pvarSize As Object) Implements SHDocVw.WebBrowser_V1.ShowBrowserBar
        End Sub
        ''' <summary>
        ''' FBindable marks ReadyState as a property whose changes the COM object can announce
        ''' through property-change notification. The getter returns the raw state converted into
        ''' tagREADYSTATE.
        ''' </summary>
        Public Overridable ReadOnly Property ReadyState() As SHDocVw.tagREADYSTATE Implements SHDocVw.WebBrowser_V1.ReadyState
            <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
             System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FBindable)> _
            Get
            End Get
        End Property
    End Class
End Namespace
