' Declares managed interop definitions for a COM scripting runtime library: enums for comparison
' modes, file attribute bits and drive kinds, and imported classes for a script encoder, a keyed
' dictionary, drives and files. Each class is marked ComImport, so the runtime maps it by GUID to
' a registered COM class. Each empty member marked InternalCall runs on the COM object rather than
' in managed code. Dispatch id 0 marks a default member, and dispatch id -4 with a custom
' marshaler turns the COM enumerator into a .NET IEnumerator so For Each works over dictionaries
' and drive collections. Drive and folder objects come back as interface references from other
' members rather than being created directly.
Imports Dranelix
Namespace Global.Scripting

    ''' <summary>
    ''' Values passed to comparison-aware members. 0 compares exact binary values, and 1 compares
    ''' text without regard to case. The numbers must match what the COM side expects.
    ''' </summary>
    Public Enum CompareMethod
        BinaryCompare = 0
        TextCompare = 1
        DatabaseCompare = 2
    End Enum

    ''' <summary>
    ''' Bit flags, so values combine with Or and are tested with And. For example, ReadOnly Or
    ''' Hidden is 1 + 2 = 3, and (3 And Hidden) &lt;&gt; 0 is True. Normal is 0, so it can only be
    ''' checked by equality, never with And.
    ''' </summary>
    Public Enum FileAttribute
        Normal = 0
        [ReadOnly] = 1
        Hidden = 2
        System = 4
        Volume = 8
        Directory = 16
        Archive = 32
        ''' <summary>
        ''' The bits jump from 32 straight to 1024, so the values in between belong to no member
        ''' here. Tests should use And with a named member rather than comparing the whole value.
        ''' </summary>
        [Alias] = 1024
        Compressed = 2048
    End Enum

    ''' <summary>
    ''' No explicit values are given, so the members number 0 to 5 in declaration order: UnknownType
    ''' = 0, Removable = 1, up to RamDisk = 5. Reordering or inserting a member would shift the
    ''' numbers and stop matching the values the COM side returns.
    ''' </summary>
    Public Enum DriveTypeConst
        [UnknownType]
        [Removable]
        [Fixed]
        [Remote]
        [CDRom]
        [RamDisk]
    End Enum

    ''' <summary>
    ''' DefaultMemberAttribute names EncodeScriptFile, and that method also carries dispatch id 0.
    ''' Late-bound default-member calls on the object therefore land on EncodeScriptFile. FCanCreate
    ''' allows direct creation with New.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(), _
     System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None), _
     System.Runtime.InteropServices.GuidAttribute("32DA2B15-CFED-11D1-B747-00C04FC2B085"), _
     System.Reflection.DefaultMemberAttribute("EncodeScriptFile"), _
     System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)> _
    Public Class EncoderClass


        Implements IScriptEncoder, Scripting.Encoder

        ''' <summary>
        ''' All three strings cross as BSTRs and the result comes back as a new BSTR converted to
        ''' String. cFlags passes a plain integer straight through, with no interpretation in
        ''' managed code.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(0)> _
        Public Overridable Function EncodeScriptFile( _
                        <System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                        ByVal szExt As String, _
                        <System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                        ByVal bstrStreamIn As String, _
                        <System.Runtime.InteropServices.In()> _
                        ByVal cFlags As Integer, _
                        <System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                        ByVal bstrDefaultLang As String) _
                        As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String _
                        Implements IScriptEncoder.EncodeScriptFile
        End Function
    End Class

    ''' <summary>
    ''' ComConversionLossAttribute records that some type information could not be represented when
    ''' the type library was imported. Members missing from this declaration are therefore reachable
    ''' only late-bound, if at all. The class also implements IEnumerable, so For Each can be used
    ''' on it directly.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(), _
    System.Runtime.InteropServices.GuidAttribute("EE09B103-97E0-11CF-978F-00A02463E06F"), _
    System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None), _
    System.Runtime.InteropServices.ComConversionLossAttribute(), _
    System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)> _
    Public Class DictionaryClass


        Implements IDictionary, Scripting.Dictionary, System.Collections.IEnumerable

        ''' <summary>
        ''' set_Item, let_Item and get_Item share dispatch id 0 and carry SpecialName, so together
        ''' they form the accessors of the default Item property. In COM the set accessor handles
        ''' object-reference assignment and the let accessor handles value assignment; the invoke
        ''' kind tells them apart, not the id.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.CompilerServices.SpecialName(), _
         System.Runtime.InteropServices.DispIdAttribute(0)> _
        Public Overridable Sub set_Item( _
                                     <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                                     ByRef Key As Object, _
                                     <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                                     ByRef pRetItem As Object)
        End Sub

        ''' <summary>
        ''' Value-assignment accessor for Item. Key and the new value both cross as in-only VARIANT
        ''' pointers. The parameter named pRetItem is an input here even though its name suggests a
        ''' return.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.CompilerServices.SpecialName(), _
         System.Runtime.InteropServices.DispIdAttribute(0)> _
        Public Overridable Sub let_Item( _
                                     <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                                     ByRef Key As Object, _
                                     <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                                     ByRef pRetItem As Object)
        End Sub

        ''' <summary>
        ''' Read accessor for the default Item property. The key is a VARIANT, so keys of different
        ''' types can be used, and the stored VARIANT comes back as Object.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.CompilerServices.SpecialName(), _
         System.Runtime.InteropServices.DispIdAttribute(0)> _
        Public Overridable Function get_Item( _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                            ByRef Key As Object) _
                            As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Object
        End Function

        ''' <summary>
        ''' FHidden keeps this accessor out of normal type-library listings. It maps a key VARIANT
        ''' to a VARIANT result under dispatch id 10.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.CompilerServices.SpecialName(), _
         System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), _
         System.Runtime.InteropServices.DispIdAttribute(10)> _
        Public Overridable Function get_HashVal( _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                            ByRef Key As Object) _
                            As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Object
        End Function

        ''' <summary>
        ''' Key and Item are both in-only VARIANT references, so the COM side cannot change the
        ''' caller's variables. Add is reached under dispatch id 1.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(1)> _
        Public Overridable Sub Add( _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                            ByRef Key As Object, _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                            ByRef Item As Object) _
                            Implements IDictionary.Add
        End Sub

        ''' <summary>
        ''' Returns a plain Boolean rather than a VARIANT, so the result needs no conversion.
        ''' Calling Exists before get_Item lets code branch on whether a key is present.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(3)> _
        Public Overridable Function Exists( _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                            ByRef Key As Object) _
                            As Boolean Implements IDictionary.Exists
        End Function

        ''' <summary>
        ''' Items and Keys each return a single VARIANT converted to Object. Callers must cast the
        ''' result to the array or collection type they expect.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(4)> _
        Public Overridable Function Items() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Object Implements IDictionary.Items
        End Function

        ''' <summary>
        ''' The Keys result is built by the COM object. Changing the returned value afterward does
        ''' not alter the dictionary through this declaration.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(6)> _
        Public Overridable Function Keys() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Object Implements IDictionary.Keys
        End Function

        ''' <summary>
        ''' Removes the entry for the given key. The key crosses as an in-only VARIANT reference, so
        ''' the caller's key variable is left unchanged.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(7)> _
        Public Overridable Sub Remove( _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                            ByRef Key As Object) _
                            Implements IDictionary.Remove
        End Sub

        ''' <summary>
        ''' Takes no arguments and clears every entry in one call instead of calling Remove once per
        ''' key.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(8)> _
        Public Overridable Sub RemoveAll() Implements IDictionary.RemoveAll
        End Sub

        ''' <summary>
        ''' Dispatch id -4 is the standard DISPID_NEWENUM that COM enumeration uses.
        ''' EnumeratorToEnumVariantMarshaler wraps the returned IEnumVARIANT as a .NET IEnumerator,
        ''' which is what lets For Each iterate the dictionary. FRestricted hides the member from
        ''' scripting callers. The strong name in MarshalType must resolve at run time, or the call
        ''' fails when marshalling the result.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(-4), System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)> _
                Public Overridable Function GetEnumerator() _
                As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
                System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, IDictionary.GetEnumerator
        End Function

    End Class

    ''' <summary>
    ''' DefaultMemberAttribute names Path, so the default member resolves to the member called Path.
    ''' ClassInterfaceType.None means only the implemented interfaces are exposed, with no generated
    ''' class interface.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(), _
    System.Runtime.InteropServices.GuidAttribute("C7C3F5B1-88A3-11D0-ABCB-00A0C90FFFC0"), _
    System.Reflection.DefaultMemberAttribute("Path"), _
    System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)> _
    Public Class DriveClass


        Implements IDrive, Scripting.Drive

        ''' <summary>
        ''' ComAliasName tells interop this property's type is the library's DriveTypeConst. The
        ''' returned integer is mapped onto the 0-based DriveTypeConst values, so a 2 comes back as
        ''' Fixed.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(10002)> _
        Public Overridable ReadOnly Property DriveType() _
                                  As <System.Runtime.InteropServices.ComAliasName("Scripting.DriveTypeConst")> _
                                  DriveTypeConst Implements IDrive.DriveType
            <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
            Get
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Drive collection with no creatable flag, so an instance is obtained from another object
    ''' rather than with New. It exposes keyed access through Item and enumeration through
    ''' GetEnumerator.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(), _
     System.Runtime.InteropServices.GuidAttribute("C7C3F5B2-88A3-11D0-ABCB-00A0C90FFFC0"), _
     System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)> _
    Public Class DrivesClass


        Implements IDriveCollection, Scripting.Drives, System.Collections.IEnumerable

        ''' <summary>
        ''' The key is passed ByVal as a VARIANT, so a drive can be looked up by whatever key type
        ''' the COM side accepts. The result is marshalled as an interface pointer and typed as
        ''' Drive.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(0)> _
        Public Overridable ReadOnly Property Item( _
                                    <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
                                    ByVal Key As Object) _
                                    As <System.Runtime.InteropServices.MarshalAs( _
                                    System.Runtime.InteropServices.UnmanagedType.Interface)> _
                                    Drive Implements IDriveCollection.Item
            <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
            Get
            End Get
        End Property

        ''' <summary>
        ''' Enumeration works the same way as on DictionaryClass. Here the member is also FHidden,
        ''' and it implements Drives.GetEnumerator as well as IEnumerable.GetEnumerator, so both
        ''' call paths reach the same COM enumerator.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
        System.Runtime.InteropServices.DispIdAttribute(-4), _
        System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden Or System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)> _
                Public Overridable Function GetEnumerator() _
                As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
                System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, Drives.GetEnumerator
        End Function

    End Class

    ''' <summary>
    ''' File object whose default member is named Path. Like the drive types, it is not marked
    ''' creatable and is obtained from other objects.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(), _
        System.Runtime.InteropServices.GuidAttribute("C7C3F5B5-88A3-11D0-ABCB-00A0C90FFFC0"), _
        System.Reflection.DefaultMemberAttribute("Path"), _
        System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)> _
        Public Class FileClass


        Implements IFile, Scripting.File

        ''' <summary>
        ''' Returns the containing drive as an interface pointer. The caller receives a live COM
        ''' object of type Drive, not a copied value.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1004)> _
        Public Overridable ReadOnly Property Drive() _
                            As <System.Runtime.InteropServices.MarshalAs( _
                            System.Runtime.InteropServices.UnmanagedType.Interface)> _
                            Scripting.Drive Implements IFile.Drive
            <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
            Get
            End Get
        End Property

        ''' <summary>
        ''' Returns the containing folder as an interface pointer, typed as Folder.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1005)> _
        Public Overridable ReadOnly Property ParentFolder() _
                            As <System.Runtime.InteropServices.MarshalAs( _
                            System.Runtime.InteropServices.UnmanagedType.Interface)> Folder _
                            Implements IFile.ParentFolder
            <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)> _
            Get
            End Get
        End Property

        ''' <summary>
        ''' Unlike the OptionalAttribute parameters in the browser class, this is a Visual Basic
        ''' Optional with a default. Omitting Force passes False.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(1200)> _
        Public Overridable Sub Delete( _
                            <System.Runtime.InteropServices.InAttribute()> _
                            Optional ByVal Force As Boolean = False) _
                            Implements IFile.Delete
        End Sub

        ''' <summary>
        ''' OverWriteFiles defaults to True, so a call that gives only Destination allows an
        ''' existing target to be overwritten. Pass False explicitly to ask the COM side not to
        ''' overwrite.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(1202)> _
        Public Overridable Sub Copy( _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                            ByVal Destination As String, _
                            <System.Runtime.InteropServices.InAttribute()> _
                            Optional ByVal OverWriteFiles As Boolean = True) _
                            Implements IFile.Copy
        End Sub

        ''' <summary>
        ''' Takes only the destination path, with no overwrite option, unlike Copy.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(1204)> _
        Public Overridable Sub Move( _
                            <System.Runtime.InteropServices.InAttribute(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> _
                            ByVal Destination As String) _
                            Implements IFile.Move
        End Sub

        ''' <summary>
        ''' Both parameters are optional: omitting them passes IOMode.ForReading and
        ''' Tristate.TristateFalse. The result is a TextStream interface pointer that the caller
        ''' uses for reads or writes according to IOMode.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), _
         System.Runtime.InteropServices.DispIdAttribute(1100)> _
        Public Overridable Function OpenAsTextStream( _
                            <System.Runtime.InteropServices.InAttribute()> _
                            Optional ByVal IOMode As IOMode = Scripting.IOMode.ForReading, _
                            <System.Runtime.InteropServices.InAttribute()> _
                            Optional ByVal Format As Tristate = Tristate.TristateFalse) _
                            As <System.Runtime.InteropServices.MarshalAs( _
                            System.Runtime.InteropServices.UnmanagedType.Interface)> Scripting.TextStream _
                            Implements IFile.OpenAsTextStream
        End Function


    End Class

End Namespace
