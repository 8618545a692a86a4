' Declares the constants, status codes, interop structures and entry points needed to call the
' native StelaRecorder.DLL, plus one helper that reads text out of the structures. The Get
' functions fill a caller-supplied structure passed ByRef. Text fields in those structures arrive
' as PropVariant values, and GetStringFromVariant turns them into strings. Most calls take an
' Integer connection handle as their first argument, and every call reports its outcome as an
' Integer that can be compared with rs_error.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Module StelaRecorder_Wrapper

#Region "DEFINES"

    Public Const RS_VERSION_MAJOR As Integer = 5
    Public Const RS_VERSION_MINOR As Integer = 10

    ''' <summary>
    ''' ENDING (4) is declared after END (5). The numeric order still follows the lifecycle, so a
    ''' test such as Status &gt;= RS_STATUS_ENDING covers both shutdown states.
    ''' </summary>
    Public Const RS_STATUS_INIT As Integer = 1                 ' inicializace - naètení dat, inicializace komponent
    Public Const RS_STATUS_RUN As Integer = 2                  ' bìh, tj. pøijímá data, nahrává
    Public Const RS_STATUS_PAUSE As Integer = 3                ' dìlá nìjakou sudou komunikaci 
    Public Const RS_STATUS_END As Integer = 5                  ' dokonèil èinnost
    Public Const RS_STATUS_ENDING As Integer = 4               ' ukonèujeme èinnost - ukládání dat

    Public Const RS_PROVOZ_EXE As Integer = 1                  ' provoz jako samostatný program
    Public Const RS_PROVOZ_SERVICE As Integer = 2              ' provoz jako služba

    ''' <summary>
    ''' STLRec_SetDirection takes a Byte, and Option Strict On forces an explicit CByte when passing
    ''' these Integer constants. Each value is below 256, so that conversion cannot overflow.
    ''' </summary>
    Public Const RS_DIRECTIONINPUT As Integer = &H50           ' P-COME
    Public Const RS_DIRECTIONUNKNOWN As Integer = &H2D         ' -UNKNOWN
    Public Const RS_DIRECTIONOUTPUT As Integer = &H4F          ' O-JDE

    Public Const RS_RECORDSTATUSSHORT As Integer = 1           ' zkratkový zápis (bez stereo, gsm, PCM8, CD, bez komprese)
    Public Const RS_RECORDSTATUSWRITE As Integer = 2           ' Standardní zápis
    Public Const RS_RECORDSTATUSLONG As Integer = 3            ' Dlouhý zápis (stereo, GSM, bez komprese, PCM32, CD)
    Public Const RS_RECORDSTATUSUNDEFINE As Integer = 0        ' Není definován stav

    Public Const RS_MANUAL As Integer = 1
    Public Const RS_VOX As Integer = 2
    Public Const RS_STELAHW As Integer = 3

    ''' <summary>
    ''' These share the values 1 to 3 with the RS_RECORDSTATUS constants, and the WriteStatus field
    ''' of RS_LineStav holds them, with 0 meaning no write.
    ''' </summary>
    Public Const RS_WRITESHORT As Integer = 1
    Public Const RS_WRITEOK As Integer = 2
    Public Const RS_WRITELONG As Integer = 3

    Public Const RS_MIKROFON As Integer = 1
    Public Const RS_LINEIN As Integer = 2
    Public Const RS_AUX As Integer = 3
    Public Const RS_MIXER As Integer = 4

    ''' <summary>
    ''' These are single-bit flags meant to be combined in the Capability field of RS_LineNastaveni.
    ''' For example, 5 means DTMF plus PBX detection, and (Capability And RS_CAP_PBX) &lt;&gt; 0
    ''' tests one feature.
    ''' </summary>
    Public Const RS_CAP_DTMF As Integer = 1     ' Podporuje detekci dtmf
    Public Const RS_CAP_BELL As Integer = 2     ' Podporuje detekci zvonìní
    Public Const RS_CAP_PBX As Integer = 4      ' Podporuje detekci neakceptovaného hovoru
    Public Const RS_CAP_HOOK As Integer = 8     ' Podporuje detekci zvednuto

#End Region

#Region "ENUMS"

    ''' <summary>
    ''' Success is 1 and every failure is negative, so a result must be compared with ERREC_OK
    ''' rather than tested against zero.
    ''' </summary>
    Public Enum rs_error
        ERREC_OK = 1
        ERREC_ANYERROR = -1
        ERREC_NOCOMPUTERNAME = -10
        ERREC_NOCONNECTION = -11
        ERREC_NAHDLEOVERFLOW = -12
        ERREC_NOLINE = -13
        ERREC_RUNNING = -14
        ERREC_NORUN = -15
        ERREC_SYSTEM_ERROR = -16
        ERREC_OTHER = -17
        ERREC_NOCONNECT = -18
        ERREC_VERSIONSOCKET = -19
        ERREC_CONNECTIONBREAK = -20
        ERREC_WAIT = -21
    End Enum

#End Region

#Region "STRUCTURES"

    ''' <summary>
    ''' Mirrors an OLE VARIANT: 8 header bytes (the vt tag and three reserved words) followed by the
    ''' payload. In a 32-bit process p and p2 cover 4 bytes each, giving the 16-byte total the
    ''' native structures expect.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure PropVariant
        Public vt As System.UInt16
        Public wReserved1 As System.UInt16
        Public wReserved2 As System.UInt16
        Public wReserved3 As System.UInt16
        ''' <summary>
        ''' For string variants this holds the native string pointer that GetStringFromVariant
        ''' reads.
        ''' </summary>
        Public p As IntPtr
        Public p2 As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure RS_LineNastaveni
        Public NameLine As PropVariant                       ' jméno linky
        Public NameOfSoundCard As PropVariant
        Public KanalOfSoundCard As Integer                   ' kanál soundkarty (0/1)
        Public CisloLinky As Integer                         ' èíslo (index+1) na stelì
        Public CisloSoundCard As Integer                     ' èíslo sound karty
        Public Capability As Integer
        ''' <summary>
        ''' VariantBool marshals as a 2-byte VARIANT_BOOL, where -1 is True and 0 is False, so each
        ''' of these flags takes 2 bytes in the layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.VariantBool)> Public IsFullDuplex As Boolean                    ' linka je Full Duplex ? 
    End Structure

    ''' <summary>
    ''' STLRec_GetLineStav fills this per line. Field order and sizes must match the native layout
    ''' exactly, because LayoutKind.Sequential places members in declaration order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure RS_LineStav
        ''' <summary>
        ''' Each time is an 8-byte OLE date held as a Double (Date.FromOADate reads it), so this
        ''' block of eight times takes 64 bytes.
        ''' </summary>
        Public CasAktivni As Double
        Public CasNeaktivni As Double
        Public CasZvednuto As Double
        Public CasZaveseno As Double
        Public CasStartNahravani As Double
        Public CasStopNahravani As Double
        Public CasZvoneni As Double
        Public Cas1Zvoneni As Double
        Public DTMF As PropVariant
        Public SmerNahravky As Integer
        Public PocetNahravek As Integer
        Public PocetNahravekDnes As Integer
        Public PocetZvednuti As Integer
        Public PocetAktivni As Integer
        Public Unikat As Integer
        Public LastError As Integer
        Public PocetZapisuDoProtokolu As Integer
        Public WriteStatus As Integer           ' RS_WRITESHORT ... 0-ne, RS_WRITELONG... 3 je pro dlouhý zápis 
        Public Watching As Integer              ' 0 
        <MarshalAs(UnmanagedType.VariantBool)> Public IsInit As Boolean                          ' 8 128
        <MarshalAs(UnmanagedType.VariantBool)> Public IsAktivni As Boolean                       ' 8 129
        <MarshalAs(UnmanagedType.VariantBool)> Public IsZvednuto As Boolean                      ' 8 130
        <MarshalAs(UnmanagedType.VariantBool)> Public IsNahravano As Boolean                     ' 8 131
        <MarshalAs(UnmanagedType.VariantBool)> Public IsZvoni As Boolean
        <MarshalAs(UnmanagedType.VariantBool)> Public IsAdeptPrichoziHovor As Boolean ' BYTE 8 133
        <MarshalAs(UnmanagedType.VariantBool)> Public IsPriposlech As Boolean                    ' 8 134
        <MarshalAs(UnmanagedType.VariantBool)> Public IsDirthy As Boolean                        ' 8 135
        <MarshalAs(UnmanagedType.VariantBool)> Public IsWrite As Boolean                         ' vùbec se zapisuje ? 
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure RS_Nastaveni
        ''' <summary>
        ''' Uses the same 8-byte OLE date encoding as the times in RS_LineStav.
        ''' </summary>
        Public TimeOfStart As Double                        ' 184
        ''' <summary>
        ''' Read this with GetStringFromVariant, as with every PropVariant text field here.
        ''' </summary>
        Public MainDirectory As PropVariant                 ' 192 208
        Public TypeOfRun As Integer                         ' 200 208
        Public NrLines As Integer                           ' 204 208
        Public VerzeOSMajor As Integer                      ' 208 224
        Public VerzeOSMinor As Integer                      ' 212 224
        Public OsPlatform As Integer                        ' 216 224
        Public VerzeRecorderMajor As Integer                ' 220 224
        Public VerzeRecorderMinor As Integer                ' 224 240
        Public VerzeStelaDLLMajor As Integer                ' 228 240
        Public VerzeStelaDLLMinor As Integer                ' 232 240
        Public VerzeStelaHWMajor As Integer                 ' 236 240
        Public VerzeStelaHWMinor As Integer                 ' 240 256
        Public VerzeStelaWriterMajor As Integer             ' 244 256
        Public VerzeStelaWriterMinor As Integer             ' 248 256
        Public VerzeStelaInterfaceMajor As Integer          ' 252 256
        Public VerzeStelaInterfaceMinor As Integer          ' 256 272
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure RS_Stav
        Public MasterIP As PropVariant
        Public Status As Integer
        Public LastUnikat As Integer
        Public PocetZkonvertovanych As Integer
        Public DobaKonverzeACM As Integer
        Public LastError As Integer
        <MarshalAs(UnmanagedType.VariantBool)> Public IsMaster As Boolean
        <MarshalAs(UnmanagedType.VariantBool)> Public IsWriterOK As Boolean
    End Structure

#End Region

#Region "DLL FUNCTIONS"

    Public Declare Function STLRec_GlobalInit Lib "StelaRecorder.DLL" () As Integer

    Public Declare Function STLRec_GlobalDeInit Lib "StelaRecorder.DLL" () As Integer

    ''' <summary>
    ''' A Declare without a charset keyword marshals String as ANSI. ByRef passes a pointer to the
    ''' string pointer, so the DLL can hand back a different string.
    ''' </summary>
    Public Declare Function STLRec_IsLoko_Computer Lib "StelaRecorder.DLL" ( _
        ByRef NamePC As String) As Int64

    Public Declare Function STLRec_NOP_In Lib "StelaRecorder.DLL" Alias "_STLRec_NOP_in@4" ( _
        ByVal Value As Integer) As Integer

    Public Declare Function STLRec_InitC Lib "StelaRecorder.DLL" Alias "_STLRec_InitC@12" ( _
        ByVal NrLines As Integer, _
        ByRef NamePC As String, _
        ByVal Port As Integer) As Integer

    ''' <summary>
    ''' NamePC is marshalled as a VARIANT, so passing a String sends a BSTR variant. STLRec_InitC
    ''' instead receives the name as an ANSI string.
    ''' </summary>
    Public Declare Function STLRec_Init Lib "StelaRecorder.DLL" ( _
        ByVal NrLines As Integer, _
        <MarshalAs(UnmanagedType.Struct)> ByVal NamePC As Object, _
        ByVal Port As Integer) As Integer

    ''' <summary>
    ''' A Boolean parameter in a Declare marshals as a 4-byte Win32 BOOL, unlike the 2-byte
    ''' VariantBool fields in the structures.
    ''' </summary>
    Public Declare Function STLRec_Recording Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByVal Line As Integer, _
        ByVal Tap As Boolean) As Integer

    ''' <summary>
    ''' A DateTime parameter is marshalled as an OLE DATE, the same 8-byte form as the Double times
    ''' in the structures.
    ''' </summary>
    Public Declare Function STLRec_GetRemoteTime Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByRef RemoteTime As DateTime) As Integer

    Public Declare Function STLRec_Watching Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByVal Line As Integer, _
        ByVal Watching As Boolean) As Integer

    Public Declare Function STLRec_DeInit Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer) As Integer

    ''' <summary>
    ''' The volume is written back through the ByRef Integer, and the return value only reports
    ''' success or an rs_error code.
    ''' </summary>
    Public Declare Function STLRec_GetVolume Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByVal Line As Integer, _
        ByRef Volume As Integer) As Integer

    ''' <summary>
    ''' The structure is passed by reference, so the DLL writes straight into the caller's variable.
    ''' Its two PropVariant names then need GetStringFromVariant.
    ''' </summary>
    Public Declare Function STLRec_GetLineNastaveni Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByVal Linka As Integer, _
        ByRef pLN As RS_LineNastaveni) As Integer

    Public Declare Function STLRec_GetLineStav Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByVal Linka As Integer, _
        ByRef pLS As RS_LineStav) As Integer

    Public Declare Function STLRec_GetStav Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByRef pS As RS_Stav) As Integer

    Public Declare Function STLRec_GetNastaveni Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByRef pN As RS_Nastaveni) As Integer

    ''' <summary>
    ''' DTMF is passed as Object, marshalled as a VARIANT, so the value the library receives depends
    ''' on the runtime type of the argument.
    ''' </summary>
    Public Declare Function STLRec_SetDTMF Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByVal Line As Integer, _
        <MarshalAs(UnmanagedType.Struct)> ByVal DTMF As Object) As Integer

    ''' <summary>
    ''' The direction travels as a single byte, which is why the RS_DIRECTION constants must be
    ''' narrowed to Byte first.
    ''' </summary>
    Public Declare Function STLRec_SetDirection Lib "StelaRecorder.DLL" ( _
        ByVal HandleOfConnection As Integer, _
        ByVal Line As Integer, _
        ByVal Direction As Byte) As Integer

#End Region

#Region "FUNCTIONS"

    ''' <summary>
    ''' PtrToStringAuto copies characters up to the first null using the platform default character
    ''' set, and returns Nothing when p is IntPtr.Zero. The native buffer is left to whoever
    ''' allocated it.
    ''' </summary>
    Public Function GetStringFromVariant(ByVal v As PropVariant) As String
        Return Marshal.PtrToStringAuto(v.p)
    End Function

#End Region

End Module
