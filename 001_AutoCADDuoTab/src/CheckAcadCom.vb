' Inspects a COM object through its IDispatch type information: it lists the names of members
' whose return type passes a filter, and reads one member's value by invoking it with no
' arguments. GetComFuncs and GetFuncVal each fetch the object's single ITypeInfo and walk its
' function descriptors. GetFuncs builds the sorted name list, using DumpTypeDesc to render each
' return TYPEDESC as text. GetFuncVal receives the call result in the VARIANT structure, converts
' it to a .NET object and passes it to BuffTipsClass.TranOBtoString.
Imports System.Runtime.InteropServices

Public Class CheckAcadCom

    ''' <summary>
    ''' Compared against the upper-cased output of DumpTypeDesc, so entries must be upper case;
    ''' LONG_PTR is not a VarEnum name and can only match the name of a user-defined type.
    ''' </summary>
    Public Shared TypeArr() As String = {"VT_BSTR", "LONG_PTR", "VT_BOOL", "VT_I4", "VT_R8", "VT_VARIANT"}

    Public Shared Function GetComFuncs(ByVal AcadEnt As Object) As String()
        Dim dispW As IDispatch = AcadEnt

        Dim ifCount As UInt32 = 0

        ' IDispatch reports 0 or 1 here; 0 means there is no type information, which leads to the
        ' one-element array below.
        dispW.GetTypeInfoCount(ifCount)

        Dim ppv As IntPtr

        If ifCount > 0 Then


            dispW.GetTypeInfo(0, 0, ppv)
            Dim TypeInfo As System.Runtime.InteropServices.ComTypes.ITypeInfo = _
                    Runtime.InteropServices.Marshal.GetTypedObjectForIUnknown(ppv, _
                    GetType(System.Runtime.InteropServices.ComTypes.ITypeInfo))

            Runtime.InteropServices.Marshal.Release(ppv)


            Return GetFuncs(TypeInfo)

        End If

        ' Without type information callers get an array holding one empty string, not an empty
        ' array.
        Dim NoNames(0) As String
        NoNames(0) = ""
        Return NoNames
    End Function

    Public Shared Function GetFuncs(ByVal typeInfo As System.Runtime.InteropServices.ComTypes.ITypeInfo) As String()

        Dim typeAttrPtr As IntPtr
        typeInfo.GetTypeAttr(typeAttrPtr)
        Dim typeAttr As System.Runtime.InteropServices.ComTypes.TYPEATTR = _
            System.Runtime.InteropServices.Marshal.PtrToStructure(typeAttrPtr, _
            GetType(System.Runtime.InteropServices.ComTypes.TYPEATTR))

        typeInfo.ReleaseTypeAttr(typeAttrPtr)

        Dim lst As New List(Of String)
        Dim index As Integer

        For index = 0 To typeAttr.cFuncs - 1
            Dim funcDescPtr As IntPtr
            typeInfo.GetFuncDesc(index, funcDescPtr)

            Dim funcDesc As System.Runtime.InteropServices.ComTypes.FUNCDESC = _
                System.Runtime.InteropServices.Marshal.PtrToStructure(funcDescPtr, _
                GetType(System.Runtime.InteropServices.ComTypes.FUNCDESC))
            Dim funcName As String() = {""}
            ' Asking for one name returns just the member's own name, not its parameter names.
            typeInfo.GetNames(funcDesc.memid, funcName, 1, 0)

            ' A pointer return renders as "Ref ...", which neither starts with ACAD_ nor is in
            ' TypeArr, so such members are never listed; a user-defined type whose name starts
            ' with Acad_ in any case is listed.
            Dim returnType As String = DumpTypeDesc(funcDesc.elemdescFunc.tdesc, typeInfo)
            'Acad* 开头的， VT_BSTR，VT_VARIANT，VT_BOOL，VT_R8
            If returnType.ToUpper.StartsWith("ACAD_") OrElse Array.IndexOf(TypeArr, returnType.ToUpper) >= 0 Then
                lst.Add(funcName(0))
            End If


        Next index
        ' Default string sort; names are not de-duplicated, so two entries sharing a name that
        ' both pass the filter appear twice.
        lst.Sort()

        Return lst.ToArray
    End Function
    ''' <summary>
    ''' Renders a TYPEDESC by recursion: pointers become "Ref " plus their target, fixed arrays
    ''' "Array of " plus their element type, user-defined types their own name, and anything else
    ''' the VarEnum name; a pointer to a pointer to a BSTR gives "Ref Ref VT_BSTR".
    ''' </summary>
    Public Shared Function DumpTypeDesc(ByVal tdesc As System.Runtime.InteropServices.ComTypes.TYPEDESC, _
        ByVal context As System.Runtime.InteropServices.ComTypes.ITypeInfo) _
        As String


        Dim vt As VarEnum = tdesc.vt

        Select Case vt
            Case VarEnum.VT_PTR
                Dim indirect As System.Runtime.InteropServices.ComTypes.TYPEDESC = _
                    System.Runtime.InteropServices.Marshal.PtrToStructure(tdesc.lpValue, _
                    GetType(System.Runtime.InteropServices.ComTypes.TYPEDESC))
                Return "Ref " & DumpTypeDesc(indirect, context)

            Case VarEnum.VT_USERDEFINED
                ' For VT_USERDEFINED the union holds an HREFTYPE handle, not an address; keeping
                ' the low 31 bits guarantees the value fits in Int32.
                Dim href As Int32 = tdesc.lpValue.ToInt64 And &H7FFFFFFF
                Dim refType As System.Runtime.InteropServices.ComTypes.ITypeInfo = Nothing

                context.GetRefTypeInfo(href, refType)
                Dim name As String = ""
                ' Member id -1 asks for the documentation of the type itself, so name receives the
                ' referenced type's name.
                refType.GetDocumentation(-1, name, Nothing, Nothing, Nothing)
                Return name

            Case VarEnum.VT_CARRAY
                ' lpValue points at an ARRAYDESC whose first field is the element TYPEDESC, so
                ' reading a TYPEDESC there gives the element type; the dimension counts are
                ' ignored.
                Dim indirect As System.Runtime.InteropServices.ComTypes.TYPEDESC = _
                    System.Runtime.InteropServices.Marshal.PtrToStructure(tdesc.lpValue, _
                    GetType(System.Runtime.InteropServices.ComTypes.TYPEDESC))

                Return "Array of " & DumpTypeDesc(indirect, context)

            Case Else
                Return vt.ToString()
        End Select
    End Function
    ''' <summary>
    ''' 获取值
    ''' </summary>
    Public Shared Function GetFuncVal(ByVal AcadEnt As Object, ByVal FuncName As String) As String
        Dim dispW As IDispatch = AcadEnt

        Dim ifCount As UInt32 = 0

        dispW.GetTypeInfoCount(ifCount)

        Dim ppv As IntPtr

        If ifCount > 0 Then

            dispW.GetTypeInfo(0, 0, ppv)
            Dim TypeInfo As System.Runtime.InteropServices.ComTypes.ITypeInfo = _
                    Runtime.InteropServices.Marshal.GetTypedObjectForIUnknown(ppv, _
                    GetType(System.Runtime.InteropServices.ComTypes.ITypeInfo))

            Runtime.InteropServices.Marshal.Release(ppv)
            Dim typeAttrPtr As IntPtr
            TypeInfo.GetTypeAttr(typeAttrPtr)
            Dim typeAttr As System.Runtime.InteropServices.ComTypes.TYPEATTR = _
                System.Runtime.InteropServices.Marshal.PtrToStructure(typeAttrPtr, _
                GetType(System.Runtime.InteropServices.ComTypes.TYPEATTR))
            TypeInfo.ReleaseTypeAttr(typeAttrPtr)

            Dim index As Integer

            For index = 0 To typeAttr.cFuncs - 1
                Dim funcDescPtr As IntPtr
                TypeInfo.GetFuncDesc(index, funcDescPtr)

                Dim funcDesc As System.Runtime.InteropServices.ComTypes.FUNCDESC = _
                    System.Runtime.InteropServices.Marshal.PtrToStructure(funcDescPtr, _
                    GetType(System.Runtime.InteropServices.ComTypes.FUNCDESC))
                Dim nameArr As String() = {""}
                TypeInfo.GetNames(funcDesc.memid, nameArr, 1, 0)
                ' Names match case-insensitively and only the first matching entry is invoked;
                ' later entries with the same name are never reached.
                If nameArr(0).ToUpper = FuncName.ToUpper Then
                    Dim result As New [VARIANT]

                    Dim p As New System.Runtime.InteropServices.ComTypes.DISPPARAMS
                    p.cArgs = 0
                    p.cNamedArgs = 0

                    ' Entries flagged as property getters are called with DISPATCH_PROPERTYGET and
                    ' all others with DISPATCH_METHOD, in both cases with an empty argument list.
                    Dim flg As UShort = If((funcDesc.invkind And System.Runtime.InteropServices.ComTypes.INVOKEKIND.INVOKE_PROPERTYGET) <> 0, InvokeFlag.DISPATCH_PROPERTYGET, InvokeFlag.DISPATCH_METHOD)

                    ' IID_NULL, locale 0 and no EXCEPINFO buffer are passed; the interface methods
                    ' are not PreserveSig, so a failing HRESULT surfaces as a COMException to the
                    ' caller.
                    dispW.Invoke(funcDesc.memid, Guid.Empty, 0, flg, p, result, IntPtr.Zero, 0)

                    Dim value As Object = result.GetObject()
                    If result.vt = VarEnum.VT_PTR AndAlso result.ptr <> IntPtr.Zero Then
                        Runtime.InteropServices.Marshal.Release(result.ptr)
                    End If
                    Return BuffTipsClass.TranOBtoString(value)

                End If
            Next

        End If
        ' Reached when there is no type information or no member name matches, so an empty string
        ' also stands for "not found".
        Return ""
    End Function
    ''' <summary>
    ''' Mirrors the native 16-byte VARIANT: the type tag at offset 0, three reserved words, and a
    ''' value union at offset 8 where llVal, lVal, bVal and ptr all overlap.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit, Size:=16)> _
    Public Structure [VARIANT]
        <FieldOffset(0)> _
        Public vt As UShort
        <FieldOffset(2)> _
        Public wReserved1 As UShort
        <FieldOffset(4)> _
        Public wReserved2 As UShort
        <FieldOffset(6)> _
        Public wReserved3 As UShort
        <FieldOffset(8)> _
        Public llVal As Long
        <FieldOffset(8)> _
        Public lVal As Integer
        <FieldOffset(8)> _
        Public bVal As Byte
        <FieldOffset(8)> _
        Public ptr As IntPtr

        ''' <summary>
        ''' Copies this structure into a fresh 16-byte unmanaged buffer and lets the marshaller
        ''' convert that native variant into a .NET object; the Finally block frees the buffer even
        ''' when the conversion throws.
        ''' </summary>
        Public Function GetObject() As Object
            ' Get a pointer to the structure.

            Dim buffer As IntPtr = Marshal.AllocCoTaskMem(16)
            Marshal.StructureToPtr(Me, buffer, False)

            ' Get the value.
            Try
                Return Marshal.GetObjectForNativeVariant(buffer)
            Finally
                ' Make sure we free the pointer.
                Marshal.FreeCoTaskMem(buffer)
            End Try
        End Function
    End Structure

    ''' <summary>
    ''' Declared as IUnknown-based with IDispatch's IID, so the methods map in declaration order
    ''' onto the vtable slots that follow IUnknown; the members must keep this order.
    ''' </summary>
    <ComImportAttribute(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("00020400-0000-0000-c000-000000000046")> _
    Public Interface IDispatch
        Sub GetTypeInfoCount(ByRef pctinfo As UInt32)
        Sub GetTypeInfo(ByVal itinfo As UInt32, ByVal lcid As UInt32, ByRef pptinfo As IntPtr)
        ''' <summary>
        ''' Only reserves the GetIDsOfNames slot so that Invoke lands on the right one; it is never
        ''' called here.
        ''' </summary>
        Sub stub_GetIDsOfNames()
        Sub Invoke(ByVal dispIdMember As Integer, ByRef riid As Guid, ByVal lcid As UInt32, _
            ByVal dwFlags As UInt16, ByRef pDispParams As System.Runtime.InteropServices.ComTypes.DISPPARAMS, ByRef pVarResult As [VARIANT], _
            ByVal pExcepInfo As IntPtr, ByRef pArgErr As UInt32)
    End Interface
End Class
''' <summary>
''' The values match the IDispatch::Invoke flags for calling a method and for reading a property.
''' </summary>
Public Enum InvokeFlag As UShort
    DISPATCH_METHOD = 1
    DISPATCH_PROPERTYGET = 2
End Enum
