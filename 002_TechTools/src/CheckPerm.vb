Imports System.Runtime.InteropServices

Public Class CheckPerm
    Implements IDisposable

#Region "API"

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Sub BuildTrusteeWithSid(ByVal pTrustee As IntPtr, ByVal pSid As IntPtr)
    End Sub

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetEffectiveRightsFromAcl(ByVal pacl As IntPtr, ByVal pTrustee As IntPtr, ByRef pAccessRights As Integer) As Integer
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetNamedSecurityInfo(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pObjectName As String, ByVal ObjectType As SE_OBJECT_TYPE, ByVal SecurityInfo As SECURITY_INFORMATION, ByRef ppsidOwner As IntPtr, ByRef ppsidGroup As IntPtr, ByRef ppDacl As IntPtr, ByRef ppSacl As IntPtr, ByRef ppSecurityDescriptor As IntPtr) As Integer
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function LookupAccountName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpSystemName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpAccountName As String, ByVal Sid As IntPtr, ByRef cbSid As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpReferenceDomainName As String, ByRef cchReferencedDomainName As Integer, ByRef peUse As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The native values come from declaration order; SE_FILE_OBJECT is 1, so members must not be
    ''' reordered.
    ''' </summary>
    Private Enum SE_OBJECT_TYPE
        SE_UNKNOWN_OBJECT_TYPE = 0
        SE_FILE_OBJECT
        SE_SERVICE
        SE_PRINTER
        SE_REGISTRY_KEY
        SE_LMSHARE
        SE_KERNEL_OBJECT
        SE_WINDOW_OBJECT
        SE_DS_OBJECT
        SE_DS_OBJECT_ALL
        SE_PROVIDER_DEFINED_OBJECT
        SE_WMIGUID_OBJECT
        SE_REGISTRY_WOW64_32
    End Enum

    Private Enum SECURITY_INFORMATION
        OWNER_SECURITY_INFORMATION = &H1
        GROUP_SECURITY_INFORMATION = &H2
        DACL_SECURITY_INFORMATION = &H4
        SACL_SECURITY_INFORMATION = &H8
        PROTECTED_SACL_SECURITY_INFORMATION = &H10
        PROTECTED_DACL_SECURITY_INFORMATION = &H20
        UNPROTECTED_SACL_SECURITY_INFORMATION = &H40
        UNPROTECTED_DACL_SECURITY_INFORMATION = &H80
    End Enum

    ''' <summary>
    ''' The field order and the default packing must match the native TRUSTEE layout that
    ''' BuildTrusteeWithSid writes into: 20 bytes in a 32-bit process, 32 in a 64-bit one.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Private Structure TRUSTEE
        Public pMultipleTrustee As IntPtr
        Public MultipleTrusteeOperation As Integer
        Public TrusteeForm As Integer
        Public TrusteeType As Integer
        Public ptstrName As IntPtr
    End Structure

    Public Enum FileAccessType As Integer
        ' These make sense for files
        DELETE = &H10000
        READ_CONTROL = &H20000
        WRITE_DAC = &H40000
        WRITE_OWNER = &H80000
        SYNCHRONIZE = &H100000

        STANDARD_RIGHTS_REQUIRED = &HF0000
        STANDARD_RIGHTS_READ = READ_CONTROL
        STANDARD_RIGHTS_WRITE = READ_CONTROL
        STANDARD_RIGHTS_EXECUTE = READ_CONTROL

        ' This makes sense for us.
        STANDARD_RIGHTS_ALL = &H1F0000

        ' These might make sense for you.
        SPECIFIC_RIGHTS_ALL = &HFFFF

        ACCESS_SYSTEM_SECURITY = &H1000000

        ' None of the previous but you want all allowed accesses.
        MAXIMUM_ALLOWED = &H2000000

        FILE_READ_DATA = (1)
        FILE_WRITE_DATA = (2)
        FILE_APPEND_DATA = (4)
        FILE_READ_EA = (8)
        FILE_WRITE_EA = (16)
        FILE_EXECUTE = (32)
        FILE_READ_ATTRIBUTES = (128)
        FILE_WRITE_ATTRIBUTES = (256)

        ''' <summary>
        ''' &amp;HF0000 Or &amp;H100000 Or &amp;H1FF = &amp;H1F01FF.
        ''' </summary>
        FILE_ALL_ACCESS = STANDARD_RIGHTS_REQUIRED Or SYNCHRONIZE Or &H1FF

        ' These represent generic groupings that are also predefined in the .NET Framework
        FILE_GENERIC_READ = STANDARD_RIGHTS_READ Or FILE_READ_DATA Or FILE_READ_ATTRIBUTES Or FILE_READ_EA Or SYNCHRONIZE
        ''' <summary>
        ''' Evaluates to &amp;H120116.
        ''' </summary>
        FILE_GENERIC_WRITE = STANDARD_RIGHTS_WRITE Or FILE_WRITE_DATA Or FILE_WRITE_ATTRIBUTES Or FILE_WRITE_EA _
        Or FILE_APPEND_DATA Or SYNCHRONIZE
        ''' <summary>
        ''' Evaluates to &amp;H1200A0.
        ''' </summary>
        FILE_GENERIC_EXECUTE = STANDARD_RIGHTS_EXECUTE Or FILE_READ_ATTRIBUTES Or FILE_EXECUTE Or SYNCHRONIZE
    End Enum
#End Region

#Region " Variables "

    Private _UserName As String
    Private _Path As String
    Private _AccessMask As Integer
    Private _ErrorNum As Integer
    Private _ErrorMsg As String

    Private pTrustee As IntPtr
    Private pSID As IntPtr

#End Region

#Region " Constructor "

    Public Sub New()
        UserName = Environment.UserDomainName & "\" & Environment.UserName
    End Sub

#End Region

#Region "Properties"

    Public Property UserName As String
        Set(ByVal value As String)
            _UserName = value
            Dim sSystemName As String = ""
            Dim sAccountName As String
            Dim sReferenceDomainName As String = ""
            Dim lSID As Integer = 0
            Dim lSidName As Integer = 0
            Dim lSidUse As Integer = 0
            Dim pSidName As IntPtr = Nothing
            Dim lSuccess As Boolean = False
            Dim lLastError As Integer = 0
            Dim oTrustee As New TRUSTEE

            ' The buffers of an earlier name are freed before the new ones are made.
            Marshal.FreeHGlobal(pSID)
            Marshal.FreeHGlobal(pTrustee)
            pSID = IntPtr.Zero
            pTrustee = IntPtr.Zero

            ' The first call passes no SID buffer, so it fails but writes the SID byte size into
            ' lSidName and the domain-name length into lSID.
            LookupAccountName(sSystemName, _UserName, pSidName, lSidName, sReferenceDomainName, lSID, lSidUse)

            ' This buffer receives the domain name in the second call, so it is sized from the
            ' length the first call reported.
            sAccountName = Space(lSID)
            pSID = Marshal.AllocHGlobal(lSidName)
            sReferenceDomainName = ""

            ' With an empty system name, the account is looked up on the local computer. Nothing would
            ' mean the same, but Mono cannot pass Nothing as a VBByRefStr.
            lSuccess = LookupAccountName(sReferenceDomainName, _UserName, pSID, lSidName, sAccountName, lSID, lSidUse)

            ' On failure the exception is raised before pTrustee is built, so HasAccess has no
            ' trustee to use.
            If lSuccess = False Then
                lLastError = System.Runtime.InteropServices.Marshal.GetLastWin32Error
                Throw New System.Exception(New System.ComponentModel.Win32Exception(lLastError).Message)
            End If

            ' The trustee holds pSID rather than a copy of it, so both allocations must live until
            ' Dispose frees them together.
            pTrustee = Marshal.AllocHGlobal(Marshal.SizeOf(oTrustee))
            BuildTrusteeWithSid(pTrustee, pSID)


        End Set
        Get
            Return _UserName
        End Get
    End Property

    Public Property Path As String
        Set(ByVal value As String)
            _Path = value
        End Set
        Get
            Return _Path
        End Get
    End Property

    Public Property AccessMask As Integer
        Set(ByVal value As Integer)
            _AccessMask = value
        End Set
        Get
            Return _AccessMask
        End Get
    End Property

    Public ReadOnly Property ErrorNum As Integer
        Get
            Return _ErrorNum
        End Get
    End Property

    Public ReadOnly Property ErrorMsg As String
        Get
            Return _ErrorMsg
        End Get
    End Property

#End Region

#Region "Methods"

    Public Function HasAccess() As Boolean
        ' In VB a Nothing string also equals "", so an unset Path is rejected here too.
        If _Path = "" Then
            Throw New System.Exception("Missing Path information")
        End If

        ' For an Integer, Nothing is 0, so an empty mask is rejected instead of always passing.
        If _AccessMask = Nothing Then
            Throw New System.Exception("Missing AccessMask information")
        End If

        Dim pObjectName As String
        Dim pOwner As IntPtr
        Dim lRetn As Integer
        Dim pACL As IntPtr
        Dim pGroup As IntPtr = Nothing
        Dim pSacl As IntPtr = Nothing
        Dim pSD As IntPtr = Nothing
        Dim pEffectiveRights As Integer

        ' Reset so that an error from an earlier call is not reported after a success.
        _ErrorNum = 0
        _ErrorMsg = ""

        pObjectName = _Path

        ' Only the DACL is requested. pACL points inside pSD, so pSD can be freed only after the
        ' rights are read.
        lRetn = GetNamedSecurityInfo(pObjectName, SE_OBJECT_TYPE.SE_FILE_OBJECT, SECURITY_INFORMATION.DACL_SECURITY_INFORMATION, pOwner, pGroup, pACL, pSacl, pSD)

        ' If GetNamedSecurityInfo returns ERROR_SUCCESS, the result is a DWORD with value zero
        If Not lRetn = 0 Then
            ' if the return was not DWORD value zero, fail
            _ErrorNum = lRetn
            ' The error code is the return value; this API does not report it through
            ' GetLastError.
            _ErrorMsg = New System.ComponentModel.Win32Exception(_ErrorNum).Message
            Return False
        End If

        ' GetEffectiveRightsFromAcl returns its RESULTS via a pointer to DWORD.

        lRetn = GetEffectiveRightsFromAcl(pACL, pTrustee, pEffectiveRights)

        ' If GetEffectiveRightsFromAcl returns ERROR_SUCCESS, the result is a DWORD with value ZERO
        If Not lRetn = 0 Then
            ' if the return was not DWORD value zero, fail
            _ErrorNum = lRetn
            _ErrorMsg = New System.ComponentModel.Win32Exception(_ErrorNum).Message
            Marshal.FreeHGlobal(pSD)
            Return False
        End If

        ' make sure to compare access mask so you get exact value
        Marshal.FreeHGlobal(pSD)

        ' Every requested bit must be granted. For example, a mask of 3 (read and write data)
        ' against effective rights of 1 gives 1 And 3 = 1, which is not 3, so access is denied.
        If ((_AccessMask And pEffectiveRights) = _AccessMask) Then
            Return True
        Else
            ' 5 is the Win32 access-denied code, so callers can read it the same way as the API
            ' errors above.
            _ErrorNum = 5
            _ErrorMsg = "Permission Denied"
            Return False
        End If

    End Function

#End Region

#Region " IDisposable "

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Cleanup managed resources
        End If

        ' Cleanup unmanaged resources
        If Not pSID = IntPtr.Zero Then
            Marshal.FreeHGlobal(pSID)
        End If

        If Not pTrustee = IntPtr.Zero Then
            Marshal.FreeHGlobal(pTrustee)
        End If

    End Sub

#End Region

End Class
