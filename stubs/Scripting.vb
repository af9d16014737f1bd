' Stands in for Windows' COM type library of the scripting runtime (Scripting, scrrun.dll):
' only the interfaces and enums that src/Scripting/Scripting.vb implements or uses.
Namespace Global.Scripting

    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateTrue = -1
        TristateFalse = 0
        TristateUseDefault = -2
    End Enum

    Public Interface IScriptEncoder
        Function EncodeScriptFile(ByVal szExt As String, ByVal bstrStreamIn As String, ByVal cFlags As Integer, ByVal bstrDefaultLang As String) As String
    End Interface

    Public Interface Encoder
        Inherits IScriptEncoder
    End Interface

    Public Interface IDictionary
        Sub Add(ByRef Key As Object, ByRef Item As Object)
        Function Exists(ByRef Key As Object) As Boolean
        Function Items() As Object
        Function Keys() As Object
        Sub Remove(ByRef Key As Object)
        Sub RemoveAll()
        Function GetEnumerator() As System.Collections.IEnumerator
    End Interface

    Public Interface Dictionary
        Inherits IDictionary
    End Interface

    Public Interface IDrive
        ReadOnly Property DriveType() As DriveTypeConst
    End Interface

    Public Interface Drive
        Inherits IDrive
    End Interface

    Public Interface IDriveCollection
        ReadOnly Property Item(ByVal Key As Object) As Drive
        Function GetEnumerator() As System.Collections.IEnumerator
    End Interface

    Public Interface Drives
        Inherits IDriveCollection
    End Interface

    Public Interface Folder
    End Interface

    ''' <summary>
    ''' Empty here, whereas the real TextStream offers ReadLine, WriteLine, AtEndOfStream and Close.
    ''' </summary>
    Public Interface TextStream
    End Interface

    Public Interface IFile
        ReadOnly Property Drive() As Scripting.Drive
        ReadOnly Property ParentFolder() As Folder
        Sub Delete(Optional ByVal Force As Boolean = False)
        Sub Copy(ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
        Sub Move(ByVal Destination As String)
        Function OpenAsTextStream(Optional ByVal IOMode As IOMode = IOMode.ForReading, Optional ByVal Format As Tristate = Tristate.TristateFalse) As TextStream
    End Interface

    Public Interface File
        Inherits IFile
    End Interface

End Namespace
