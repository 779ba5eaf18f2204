' Declares, for Visual Basic callers, the constants, fixed-layout structures and entry points of a
' native client library for card payments and for a family of init, verify and confirm calls.
' Every structure is laid out sequentially, with its byte arrays marshaled inline at fixed sizes.
' Each structure that holds arrays has an Initialize method that allocates them, and those of
' nested structures, to exactly the declared size; callers run it before passing the structure to
' a Declare function, because the interop marshaler rejects an embedded array whose length does
' not match its SizeConst. Each call takes an input structure and an output structure by
' reference, and the library fills the output. The _v2 structures repeat the first set with a
' 4096-byte xData buffer and larger receipt areas, and they go only with the Ex declarations.
' Option Strict Off lets the Short constants below be assigned to Byte fields without explicit
' conversion.
Option Strict Off
Option Explicit On
''' <summary>
''' Because this is a Module, every constant, structure and declaration in it can be used anywhere
''' in the project without the NCRCLient qualifier.
''' </summary>
Public Module NCRCLient
    ' NO EXPORT H FILE acCardApi.h FULL
    '=============================================================================================================
    ' NCRCL_XDATA it is used to represent compound data (xData) in the pin pad

    ' NCRCL_Track2
    ' NCRCL_Track3
    '=============================================================================================================

    Public Const NCRPOS_MAXSELROWS As Short = 12

    '=============================================================================================================
    ' NCRCL_RESULT

    Public Const NCRPOS_RES_OK As Short = (&H0S)
    ''' <summary>
    ''' Every non-error result code is a small positive value below 0x80, so none of them has the
    ''' bit that NCRPOS_RES_ERR_MASK tests.
    ''' </summary>
    Public Const NCRPOS_RES_WAITING As Short = 1
    Public Const NCRPOS_RES_NEEDEDPIN As Short = 2
    Public Const NCRPOS_RES_NEEDEDSELECTION As Short = 3
    Public Const NCRPOS_RES_NEEDEDCARDRECON As Short = 6


    ''' <summary>
    ''' Error codes count down from 0xFF (255) to 0xF0 (240), which gives sixteen codes. The S
    ''' suffix makes each one a Short, and its value is positive: compared with an Integer Result,
    ''' this one matches 255, not -1.
    ''' </summary>
    Public Const NCRPOS_RES_ERR_EFTFAILURE As Short = &HFFs
    Public Const NCRPOS_RES_ERR_ABORTED As Short = &HFEs
    Public Const NCRPOS_RES_ERR_INTERNAL As Short = &HFDs
    Public Const NCRPOS_RES_ERR_TOUTAMOUNT As Short = &HFCs
    Public Const NCRPOS_RES_ERR_TOUTTALLY As Short = &HFBs
    Public Const NCRPOS_RES_ERR_BADAMOUNT As Short = &HFAs
    Public Const NCRPOS_RES_ERR_UNEXPMSG As Short = &HF9s
    Public Const NCRPOS_RES_ERR_TALLY As Short = &HF8s
    Public Const NCRPOS_RES_ERR_INVALIDHANDLE As Short = &HF7s
    Public Const NCRPOS_RES_ERR_OUTOFSEQUENCE As Short = &HF6s
    Public Const NCRPOS_RES_ERR_NODATA As Short = &HF5s
    Public Const NCRPOS_RES_ERR_BADTID As Short = &HF4s
    Public Const NCRPOS_RES_ERR_BUSY As Short = &HF3s
    Public Const NCRPOS_RES_ERR_NOCARDDATA As Short = &HF2s
    Public Const NCRPOS_RES_ERR_DISCONNECTED As Short = &HF1s
    ''' <summary>
    ''' NOTSUPPORTED (0xF0, 240) is the lowest error code, so every error code lies between 240 and
    ''' 255.
    ''' </summary>
    Public Const NCRPOS_RES_ERR_NOTSUPPORTED As Short = &HF0s

    ''' <summary>
    ''' Every error code above has bit 0x80 set, and every non-error code is below 0x80. The test
    ''' (result And NCRPOS_RES_ERR_MASK) &lt;&gt; 0 therefore separates the two groups. For example,
    ''' NODATA is 0xF5 = 245, and 245 And 128 = 128, while NEEDEDCARDRECON gives 6 And 128 = 0.
    ''' </summary>
    Public Const NCRPOS_RES_ERR_MASK As Short = &H80s


    '=============================================================================================================
    ' NCRCL_CURRENCY

    Public Const NCRPOS_CURR_EURO As Short = Asc("E")
    ''' <summary>
    ''' Asc returns the character code, so these three currency constants are 69, 85 and 80. They
    ''' are meant for the Byte currencyType fields, and the narrowing from Short to Byte is allowed
    ''' under Option Strict Off.
    ''' </summary>
    Public Const NCRPOS_CURR_USD As Short = Asc("U")
    Public Const NCRPOS_CURR_UKPND As Short = Asc("P")

    '=============================================================================================================
    ' NCRCL_OPERATIONTYPE

    Public Const NCRPOS_OPTYPE_NULL As Short = 0
    ''' <summary>
    ''' The operation-type values run from 0 to 3, so each one fits the Byte operationType field of
    ''' tcNCRCLRESULT.
    ''' </summary>
    Public Const NCRPOS_OPTYPE_BMT As Short = 1
    Public Const NCRPOS_OPTYPE_CC As Short = 2
    Public Const NCRPOS_OPTYPE_FIDNCR As Short = 3

    '=============================================================================================================
    ' NCRCL_PIN_MODES

    Public Const NCRPOS_PIN_DESPWK As Short = 0
    ''' <summary>
    ''' The pin-mode values run from 0 to 4, so each one fits the Byte pinMode field of
    ''' tcNCRCLRESULT.
    ''' </summary>
    Public Const NCRPOS_PIN_RAW As Short = 1
    Public Const NCRPOS_PIN_X98 As Short = 2
    Public Const NCRPOS_PIN_APBMT As Short = 3
    Public Const NCRPOS_PIN_AP As Short = 4

    '=============================================================================================================
    ' SPV Parameters

    Public Const NCRPOS_SPV_DEFRETAILERCODE As Integer = 7777777
    ''' <summary>
    ''' Both SPV defaults exceed the Short limit of 32767 (7777777 and 55555), so they are declared
    ''' as Integer. They fit the Integer spvRetailerCode and spvStoreCode fields of tcNCRCLVOID.
    ''' </summary>
    Public Const NCRPOS_SPV_DEFSTORECODE As Integer = 55555


    '=============================================================================================================

    '=============================================================================================================
    ' NCRCL_XDATA it is used to represent compound data (xData) in the pin pad
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCL_XDATA
        ''' <summary>
        ''' In memory the structure is a 4-byte Integer header followed by 100 inline buffer bytes,
        ''' 104 bytes in total.
        ''' </summary>
        Public Bytes As Integer
        ''' <summary>
        ''' ByValArray copies the array contents into the structure instead of passing a pointer, so
        ''' the managed array must hold exactly 100 elements when it is marshaled.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> Public Buffer() As Byte
        Public Sub Initialize()
            ' ReDim takes the upper bound, not the count, so 99 yields indices 0 to 99: 100 zeroed
            ' bytes, matching SizeConst.
            ReDim Buffer(99)
        End Sub
    End Structure
    ''' <summary>
    ''' Has the same header-plus-buffer shape as tcNCRCL_XDATA, but with a 32-byte buffer, so it
    ''' takes 36 bytes inline.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCL_Atr
        Public Bytes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)> Public Buffer() As Byte
        Public Sub Initialize()
            ' An upper bound of 31 gives 32 elements, matching SizeConst:=32.
            ReDim Buffer(31)
        End Sub
    End Structure

    ''' <summary>
    ''' Has the same header-plus-buffer shape, with a 48-byte buffer, 52 bytes inline.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCL_Track2
        Public Bytes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=48)> Public Buffer() As Byte
        Public Sub Initialize()
            ' An upper bound of 47 gives 48 elements, matching SizeConst:=48.
            ReDim Buffer(47)
        End Sub


    End Structure
    ''' <summary>
    ''' Has the same header-plus-buffer shape, with a 128-byte buffer, 132 bytes inline.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCL_Track3
        Public Bytes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)> Public Buffer() As Byte
        Public Sub Initialize()
            ' An upper bound of 127 gives 128 elements, matching SizeConst:=128.
            ReDim Buffer(127)
        End Sub
    End Structure

    '=============================================================================================================
    ' NCRCL_INPUT This machine input structure is used to make a Tender payment procedure. The
    '             structure fields must be rightly filled in (phisically in memory) before its memory address is passed
    '             as the last parameter to the library function.

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCLINPUT
        ''' <summary>
        ''' The input passed as pIn to NCRCLGetCardDataEx and NCRCLPayment. Fields are marshaled in
        ''' declaration order: three Integers take 12 bytes, the three Byte flags and the two 9-byte
        ''' arrays bring the offset to 33, and padding moves the Integer header of atr to offset 36
        ''' under default packing.
        ''' </summary>
        Public Amount As Integer '<- ' INTEGER_32 amount
        Public TotalAmount As Integer '<- ' UINTEGER_32 TotalAmount; // (Temporarily Not Used)
        Public CardType As Integer '<- ' INTEGER_32 CardType; // (Temporarily Not Used)
        ''' <summary>
        ''' Takes one of the NCRPOS_CURR_* character codes, for example 69 for NCRPOS_CURR_EURO.
        ''' </summary>
        Public currencyType As Byte  '<- ' (EURO|UKPND|USD) // currencyType of Amount
        ''' <summary>
        ''' fManual and fPackTracks are one-byte flags that stand for the C BOOLEAN_TYPE noted
        ''' beside them.
        ''' </summary>
        Public fManual As Byte '<- ' BOOLEAN_TYPE fManual; // tag for manual input
        Public fPackTracks As Byte '<- ' BOOLEAN_TYPE fPackTracks;

        ''' <summary>
        ''' These are Byte arrays, not Strings, so CharSet has no effect on them. The caller must
        ''' write the characters in as bytes, and anything past 9 bytes cannot be stored.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Public szCashier() As Byte '<- '  CHAR cashier[9];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Public szReceiptNumber() As Byte '<- ' CHAR receiptNumber[9];

        ''' <summary>
        ''' The four nested structures are embedded by value, not by pointer, so their 36, 52, 132
        ''' and 104 bytes add directly to this structure's marshaled size.
        ''' </summary>
        Public atr As tcNCRCL_Atr
        Public Track2 As tcNCRCL_Track2
        Public Track3 As tcNCRCL_Track3
        Public xData As tcNCRCL_XDATA   ' INTEGER_16


        '///////////////////////////////////////////////////////////////////////

        Public Sub Initialize()

            ' An upper bound of 8 gives the 9 elements that each array's SizeConst demands.
            ReDim szCashier(8), szReceiptNumber(8)


            ' atr is a field, not a property, so this call runs on the stored value and the
            ' resized array stays in this structure.
            atr.Initialize()


            Track2.Initialize()
            Track3.Initialize()
            ' Without this call xData.Buffer would keep its default length and fail the
            ' marshaler's length check.
            xData.Initialize()


        End Sub
    End Structure


    ''' <summary>
    ''' A one-byte flag followed by a 20-byte label, 21 bytes in total; Byte fields need no
    ''' alignment padding.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCLOPTION
        Public fMayBeSelected As Byte '<- ' BOOLEAN_TYPE fMayBeSelected;
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Public vLabel() As Byte '<- ' CHAR vLabel[20];
        Public Sub Initialize()
            ' An upper bound of 19 gives the 20 label bytes declared by SizeConst.
            ReDim vLabel(19)

        End Sub
    End Structure


    ''' <summary>
    ''' A single 4097-byte inline block that makes up the tail of tcNCRCLRESULT and of Union.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCLRESULT_Extra
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4097)> Public szVoid() As Byte '<- ' void string with max length of 4097
        Public Sub Initialize()
            ' An upper bound of 4096 gives 4097 bytes, matching SizeConst.
            ReDim szVoid(4096)
        End Sub
    End Structure

    ''' <summary>
    ''' Explicit layout puts Card at byte 0 and Extra at byte 8. Card is one 4-byte Integer, so
    ''' bytes 4 to 7 lie unused between them and the two members do not overlap; Extra runs from
    ''' byte 8 to byte 4104.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> Public Structure Union
        <System.Runtime.InteropServices.FieldOffset(0)> Public Card As tcNCRCLRESULT_Card
        <System.Runtime.InteropServices.FieldOffset(8)> Public Extra As tcNCRCLRESULT_Extra

        Public Sub Initialize()
            ' Only Extra holds an array; Card contains just an Integer, so it needs no allocation.
            Extra.Initialize()
        End Sub
    End Structure

    '=============================================================================================================
    ' NCRCL_RESULT Generic result structure that is used by the (pin)pad
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCLRESULT
        ''' <summary>
        ''' The output that NCRCLGetCardDataEx and NCRCLPayment fill through pOut; compare Result
        ''' with the NCRPOS_RES_* codes and NCRPOS_RES_ERR_MASK. Eight Integer fields come first and
        ''' fill offsets 0 to 31.
        ''' </summary>
        Public Result As Integer '<- ' INTEGER_32 result;
        ''' <summary>
        ''' Declared signed although the C comment says unsigned, so a value above 2147483647 would
        ''' read here as a negative number.
        ''' </summary>
        Public Length As Integer '<- ' UINTEGER_32 Length;
        Public Amount As Integer '<- ' INTEGER_32 Amount;

        Public residual As Integer '<- ' INTEGER_32 residual;
        Public retailerCode As Integer '<- ' INTEGER_32 retailerCode;
        Public storeCode As Integer '<- ' INTEGER_32 storeCode;
        Public transId As Integer '<- ' INTEGER_32 transId;
        Public termCode As Integer '<- ' INTEGER_32 termCode;


        ''' <summary>
        ''' The seven one-byte fields follow the 32 bytes of Integers and occupy offsets 32 to 38.
        ''' </summary>
        Public CardType As Byte '<- ' UINTEGER_8 CardType;
        Public currencyType As Byte '<- ' UINTEGER_8 currencyType;
        Public DeviceID As Byte '<- ' UINTEGER_8 DeviceID;
        ''' <summary>
        ''' operationType is sized for the NCRPOS_OPTYPE_* values (0 to 3), and pinMode for the
        ''' NCRPOS_PIN_* values (0 to 4).
        ''' </summary>
        Public operationType As Byte '<- ' UINTEGER_8 operationType;
        Public pinDigits As Byte '<- ' UINTEGER_8 pinDigits;
        Public pinMode As Byte '<- ' UINTEGER_8 pinMode;
        Public fVoucher As Byte '<- ' BOOLEAN_TYPE fVoucher;

        ''' <summary>
        ''' Exactly 8 and 4 bytes, with no spare element, unlike several sz arrays that are one
        ''' longer than a round length.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public ddmmyyyyDate() As Byte  '<- ' UINTEGER_8 ddmmyyyyDate[8];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Public hhmmHour() As Byte '<- ' UINTEGER_8 hhmmHour[4];

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> Public sz2ndCurrencyAmount() As Byte '<- ' CHAR   sz2ndCurrencyAmount[33];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Public szAuthorizationCode() As Byte '<- ' CHAR   szAuthorizationCode[12];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Public szCardName() As Byte '<- ' CHAR   szCardName[21];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=17)> Public szExpDate() As Byte '<- ' CHAR   szExpDate[17];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Public szPan() As Byte '<- ' CHAR   szPan[21];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Public szPinPan() As Byte '<- ' CHAR   szPinPan[21];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Public szPinCCS() As Byte '<- ' CHAR   szPinCCS[9];
        ''' <summary>
        ''' The ten arrays from ddmmyyyyDate through szResultDescription take 187 bytes. Starting at
        ''' offset 39, they end at 226, so two padding bytes put xData's Integer header at offset
        ''' 228.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Public szResultDescription() As Byte '<- ' CHAR szResultDescription[41];
        Public xData As tcNCRCL_XDATA  '<- ' current INTEGER_16.

        ''' <summary>
        ''' Card and Extra are placed one after the other here, not overlaid as in Union: Card sits
        ''' at offset 332 and Extra at 336, which gives a total marshaled size of 4436 after final
        ''' alignment.
        ''' </summary>
        Public Card As tcNCRCLRESULT_Card      ' tenderid
        Public Extra As tcNCRCLRESULT_Extra '<- ' Extra data present only in pin pads

        Public Sub Initialize()

            ' Each bound is one less than its SizeConst; for example, szPan(20) yields the 21
            ' bytes declared for szPan.
            ReDim ddmmyyyyDate(7), hhmmHour(3), sz2ndCurrencyAmount(32), szAuthorizationCode(11), szCardName(20), szExpDate(16), szPan(20), szPinPan(20), szPinCCS(8), szResultDescription(40)
            xData.Initialize()
            ' Card is left alone because its only field is an Integer.
            Extra.Initialize()
        End Sub
    End Structure
    ''' <summary>
    ''' Holds an Integer amount followed by a 104-byte xData, 108 bytes in total.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCLUPDATED
        Public Amount As Integer    '<- ' INTEGER_32 amount;

        Public xData As tcNCRCL_XDATA  '<- ' current INTEGER_16.
        Public Sub Initialize()
            xData.Initialize()


        End Sub
    End Structure

    ''' <summary>
    ''' The input passed as pIn to NCRUPBUserVerify. The three Shorts fill offsets 0 to 5, and
    ''' productID starts right after them at 6, because byte arrays need no alignment.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBUVData
        Public utilityID As Short
        Public gatewayID As Short
        Public providerID As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> Public productID() As Byte '<- '  UINTEGER_8 amount;defucult Len =10
        Public udType As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> Public userData() As Byte  ' UPB user data (Figures). Default len =20
        ''' <summary>
        ''' udType and userData end at offset 91, so one padding byte puts amount at offset 92.
        ''' </summary>
        Public amount As Integer    '<- ' INTEGER_32 amount;
        Public currencyType As Byte '<- ' UINTEGER_8 currencyType;

        ''' <summary>
        ''' The same 5-byte transNumber also appears in tcNCRUPBUVResult, tcNCRUPBTCData and
        ''' tcNCRUPBTCResult, so a value can be copied between them byte for byte.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte   '<- ' UINTEGER_8 transNumber[5]
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Public szCashier() As Byte '<- ' CHAR   szCashier[9];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Public szReceiptNumber() As Byte '<- '  CHAR    szReceiptNumber[9];


        ''' <summary>
        ''' cashier and receipt bytes end at offset 119, so xData starts at 120 after one padding
        ''' byte.
        ''' </summary>
        Public xData As tcNCRCL_XDATA   ' INTEGER_16


        '///////////////////////////////////////////////////////////////////////

        Public Sub Initialize()
            ' The bounds 32, 50, 4, 8 and 8 give 33, 51, 5, 9 and 9 elements, matching each
            ' SizeConst.
            ReDim productID(32), userData(50), transNumber(4), szCashier(8), szReceiptNumber(8)
            xData.Initialize()

        End Sub
    End Structure
    ''' <summary>
    ''' The output that NCRUPBUserVerify fills through pOut.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBUVResult
        Public result As Integer    '<- ' INTEGER_32 result;
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Public szResultDescription() As Byte  '<- ' CHAR    szResultDescription[41];

        ''' <summary>
        ''' transNumber ends at byte 50. The 64-bit OperationCode that follows is aligned to 8 under
        ''' default packing, so six padding bytes put it at offset 56.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte '<- ' UINTEGER_8 transNumber[5]

        ' Additinal variants of UPB user data(Figures) kind of Info.
        Public OperationCode As Long     '<- 'INTEGER_64
        ''' <summary>
        ''' A 1025-byte receipt area that follows OperationCode at offset 64.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1025)> Public szReceiptData() As Byte


        Public xData As tcNCRCL_XDATA   ' INTEGER_16
        Public Sub Initialize()
            ' The bounds 40, 4 and 1024 give 41, 5 and 1025 elements.
            ReDim szResultDescription(40), transNumber(4), szReceiptData(1024)
            xData.Initialize()

        End Sub

    End Structure

    ''' <summary>
    ''' The input passed as pIn to NCRUPBTransConfirm. Here result is a single Byte at offset 0,
    ''' transNumber takes bytes 1 to 5, and OperationCode is aligned to offset 8.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBTCData
        Public result As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte '<- ' UINTEGER_8 transNumber[5]

        ' Additinal variants of UPB user data(Figures) kind of Info.
        Public OperationCode As Long     '<- 'INTEGER_64
        Public xData As tcNCRCL_XDATA   ' INTEGER_16
        Public Sub Initialize()
            ' Only transNumber and xData hold arrays, so only they are allocated.
            ReDim transNumber(4)
            xData.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' The output that NCRUPBTransConfirm fills. It repeats the fields of tcNCRUPBUVData after a
    ''' leading Integer result, so every offset is shifted by 4: productID starts at 10 and amount
    ''' at 96.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBTCResult
        Public result As Integer    '<- ' INTEGER_32 result;
        Public utilityID As Short
        Public gatewayID As Short
        Public providerID As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> Public productID() As Byte '<- '  UINTEGER_8 amount;defucult Len =10
        Public udType As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> Public userData() As Byte  ' UPB user data (Figures). Default len =20
        Public amount As Integer    '<- ' INTEGER_32 amount;
        Public currencyType As Byte '<- ' UINTEGER_8 currencyType;

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte   '<- ' UINTEGER_8 transNumber[5]

        ''' <summary>
        ''' szResultDescription ends at byte 147, so OperationCode is padded to offset 152.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Public szResultDescription() As Byte  '<- ' CHAR    szResultDescription[41];

        ' Additinal variants of UPB user data(Figures) kind of Info.
        Public OperationCode As Long     '<- 'INTEGER_64
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1025)> Public szReceiptData() As Byte


        Public xData As tcNCRCL_XDATA   ' INTEGER_16
        Public Sub Initialize()
            ' The bounds 32, 50, 4, 40 and 1024 give 33, 51, 5, 41 and 1025 elements.
            ReDim productID(32), userData(50), transNumber(4), szResultDescription(40), szReceiptData(1024)
            xData.Initialize()

        End Sub
    End Structure

    ''' <summary>
    ''' A 4-byte header followed by a 4096-byte buffer, 4100 bytes inline. This replaces the
    ''' 104-byte tcNCRCL_XDATA in every _v2 structure.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCL_XDATA_v2
        Public Bytes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4096)> Public Buffer() As Byte
        Public Sub Initialize()
            ' An upper bound of 4095 gives 4096 elements, matching SizeConst.
            ReDim Buffer(4095)
        End Sub
    End Structure


    ''' <summary>
    ''' The pIn of NCRUPBUserVerifyEx. Every field through szReceiptNumber has the same offset as in
    ''' tcNCRUPBUVData; only the xData type, at offset 120, differs.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBUVData_v2
        Public utilityID As Short
        Public gatewayID As Short
        Public providerID As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> Public productID() As Byte '<- '  UINTEGER_8 amount;defucult Len =10
        Public udType As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> Public userData() As Byte  ' UPB user data (Figures). Default len =20
        Public amount As Integer    '<- ' INTEGER_32 amount;
        Public currencyType As Byte '<- ' UINTEGER_8 currencyType;

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte   '<- ' UINTEGER_8 transNumber[5]
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Public szCashier() As Byte '<- ' CHAR   szCashier[9];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Public szReceiptNumber() As Byte '<- '  CHAR    szReceiptNumber[9];


        Public xData As tcNCRCL_XDATA_v2   ' INTEGER_16


        '///////////////////////////////////////////////////////////////////////

        Public Sub Initialize()
            ReDim productID(32), userData(50), transNumber(4), szCashier(8), szReceiptNumber(8)
            xData.Initialize()

        End Sub
    End Structure
    ''' <summary>
    ''' The pOut of NCRUPBUserVerifyEx. It matches tcNCRUPBUVResult, except that the receipt area is
    ''' 4097 bytes and xData is the 4100-byte form.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBUVResult_v2
        Public result As Integer    '<- ' INTEGER_32 result;
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Public szResultDescription() As Byte  '<- ' CHAR    szResultDescription[41];

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte '<- ' UINTEGER_8 transNumber[5]

        ' Additinal variants of UPB user data(Figures) kind of Info.
        Public OperationCode As Long     '<- 'INTEGER_64
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4097)> Public szReceiptData() As Byte


        Public xData As tcNCRCL_XDATA_v2   ' INTEGER_16
        Public Sub Initialize()
            ' The bounds 40, 4 and 4096 give 41, 5 and 4097 elements.
            ReDim szResultDescription(40), transNumber(4), szReceiptData(4096)
            xData.Initialize()

        End Sub

    End Structure

    ''' <summary>
    ''' The pIn of NCRUPBTransConfirmEx. It has the same leading layout as tcNCRUPBTCData, with the
    ''' larger xData.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBTCData_v2
        Public result As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte '<- ' UINTEGER_8 transNumber[5]

        ' Additinal variants of UPB user data(Figures) kind of Info.
        Public OperationCode As Long     '<- 'INTEGER_64
        Public xData As tcNCRCL_XDATA_v2   ' INTEGER_16
        Public Sub Initialize()
            ReDim transNumber(4)
            xData.Initialize()
        End Sub
    End Structure
    ''' <summary>
    ''' The pOut of NCRUPBTransConfirmEx. It has the same field offsets as tcNCRUPBTCResult up to
    ''' the receipt area, which grows to 4097 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBTCResult_v2
        Public result As Integer    '<- ' INTEGER_32 result;
        Public utilityID As Short
        Public gatewayID As Short
        Public providerID As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> Public productID() As Byte '<- '  UINTEGER_8 amount;defucult Len =10
        Public udType As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> Public userData() As Byte  ' UPB user data (Figures). Default len =20
        Public amount As Integer    '<- ' INTEGER_32 amount;
        Public currencyType As Byte '<- ' UINTEGER_8 currencyType;

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte   '<- ' UINTEGER_8 transNumber[5]

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Public szResultDescription() As Byte  '<- ' CHAR    szResultDescription[41];

        ' Additinal variants of UPB user data(Figures) kind of Info.
        Public OperationCode As Long     '<- 'INTEGER_64
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4097)> Public szReceiptData() As Byte

        Public xData As tcNCRCL_XDATA_v2   ' INTEGER_16
        Public Sub Initialize()
            ' The bounds 32, 50, 4, 40 and 4096 give 33, 51, 5, 41 and 4097 elements.
            ReDim productID(32), userData(50), transNumber(4), szResultDescription(40), szReceiptData(4096)
            xData.Initialize()

        End Sub
    End Structure


    '=============================================================================================================
    ' NCRCL_INIT UPB User init (UPBINIT)
    ' Input
    ' Output

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBInitResult
        ''' <summary>
        ''' The output that NCRUPBInit fills through pOut. result, the description and transNumber
        ''' take 50 bytes, so OperationCode is aligned to offset 56.
        ''' </summary>
        Public result As Integer    '<- ' INTEGER_32 result;
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Public szResultDescription() As Byte  '<- ' CHAR    szResultDescription[41];
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte '<- ' UINTEGER_8 transNumber[5]


        ' Additinal variants of UPB user data(Figures) kind of Info.
        Public OperationCode As Long   '<- 'INTEGER_64

        ''' <summary>
        ''' With CharSet.Auto on Windows, a Char field marshals as a two-byte Unicode character, and
        ''' that size shifts the offsets of every field after it.
        ''' </summary>
        Public DefaultCurrency As Char '<-' Default Currency
        ''' <summary>
        ''' Two bytes with no spare element; EnabledServices, just below, is likewise exactly 8
        ''' bytes.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public DefaultLanguage() As Byte '<-' Default Languag
        Public NeedPOSUpdate As Byte '<- ' need update POS tables;
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public EnabledServices() As Byte '<- 'Enabled Services
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1025)> Public EnabledBins() As Byte


        Public xData As tcNCRCL_XDATA_v2   ' INTEGER_16
        Public Sub Initialize()
            ' The bounds 40, 4, 1, 7 and 1024 give 41, 5, 2, 8 and 1025 elements.
            ReDim szResultDescription(40), transNumber(4), DefaultLanguage(1), EnabledServices(7), EnabledBins(1024)
            xData.Initialize()

        End Sub

    End Structure

    ''' <summary>
    ''' The input passed as pIn to NCRUPBInit: 5 + 16 + 16 + 21 = 58 bytes of arrays, then xData
    ''' aligned to offset 60.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRUPBInitData
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public transNumber() As Byte   '<- ' UINTEGER_8 transNumber[5]
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> Public SKPrt() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> Public SKPin() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Public POSVersion() As Byte  '<- ' CHAR POSVersion[21];


        Public xData As tcNCRCL_XDATA_v2   ' INTEGER_16


        '///////////////////////////////////////////////////////////////////////


        Public Sub Initialize()
            ' Each bound is one below its SizeConst: 4, 15, 15 and 20 give 5, 16, 16 and 21
            ' elements.
            ReDim transNumber(4), SKPrt(15), SKPin(15), SKPin(15), POSVersion(20)

            xData.Initialize()

        End Sub
    End Structure

    ''' <summary>
    ''' A single Integer, 4 bytes, with no arrays, so it needs no Initialize.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcEftFailure_Card
        Public code As Integer  '<- ' INTEGER_32 code;
    End Structure

    '///////////////////
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCLRESULT_Card
        ''' <summary>
        ''' The only field; it fills Union offsets 0 to 3 and tcNCRCLRESULT offsets 332 to 335.
        ''' </summary>
        Public posID As Integer          '<- ' UINTEGER_32 posID;

    End Structure

    '=============================================================================================================
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure tcNCRCLVOID
        ''' <summary>
        ''' Two Integers, 8 bytes in total, with no arrays to allocate.
        ''' </summary>
        Public spvRetailerCode As Integer   '<- ' INTEGER_32 spvRetailerCode;
        Public spvStoreCode As Integer      '<- ' INTEGER_32 spvStoreCode;
    End Structure
    '=============================================================================================================


    ' NO EXPORT H FILE acCardApi.h END

    ' FUNCTION HEADER
    ' NCRDrv sub-modules API

    ' NCRCLStartup
    Declare Function NCRCLStartup Lib "c:\we_client\NCRClient.dll" (ByRef IniFileName As Char) As Integer
    ' NCRCLClientOpen
    Declare Function NCRCLClientOpen Lib "c:\we_client\NCRClient.dll" (ByVal idCLient As Integer, ByVal hWnd As Integer) As Integer
    ' NCRCLShutdown 
    Declare Function NCRCLShutdown Lib "c:\we_client\NCRClient.dll" () As Integer
    ' NCRCLClientClose 
    Declare Function NCRCLClientClose Lib "c:\we_client\NCRClient.dll" (ByRef hClient As Integer) As Integer

    ' NCRCLGetCardDataEx
    Declare Function NCRCLGetCardDataEx Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByRef pOut As tcNCRCLRESULT, ByRef pIn As tcNCRCLINPUT) As Integer
    ' NCRCLResponse
    Declare Function NCRCLResponse Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByVal fError As Integer) As Integer
    ' NCRCLPayment
    Declare Function NCRCLPayment Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByRef pOut As tcNCRCLRESULT, ByRef pIn As tcNCRCLINPUT) As Integer


    ' NCRUPBUserVerify
    Declare Function NCRUPBUserVerify Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByRef pOut As tcNCRUPBUVResult, ByRef pIn As tcNCRUPBUVData) As Integer
    ' NCRUPBTransConfirm
    Declare Function NCRUPBTransConfirm Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByRef pOut As tcNCRUPBTCResult, ByRef pIn As tcNCRUPBTCData) As Integer

    ' NCRUPBPing
    Declare Function NCRUPBPing Lib "c:\we_client\NCRClient.dll" () As Integer
    ''' <summary>
    ''' Each structure is passed ByRef, so the native side gets the address of a marshaled copy.
    ''' ByRef parameters marshal both ways, so the library's writes to pOut are copied back into the
    ''' caller's variable when the call returns.
    ''' </summary>
    Declare Function NCRUPBInit Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByRef pOut As tcNCRUPBInitResult, ByRef pIn As tcNCRUPBInitData) As Integer

    ''' <summary>
    ''' Its parameter types are the _v2 structures, so passing a tcNCRUPBUVResult or a
    ''' tcNCRUPBUVData here fails at compile time rather than marshaling the wrong size.
    ''' </summary>
    Declare Function NCRUPBUserVerifyEx Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByRef pOut As tcNCRUPBUVResult_v2, ByRef pIn As tcNCRUPBUVData_v2) As Integer
    ' NCRUPBTransConfirmEx
    Declare Function NCRUPBTransConfirmEx Lib "c:\we_client\NCRClient.dll" (ByVal hClient As Integer, ByRef pOut As tcNCRUPBTCResult_v2, ByRef pIn As tcNCRUPBTCData_v2) As Integer

    '=============================================================================================================
    ' NCRCL_CARDTRACK
    'NEW
    Public Const NCRCL_TRACK_DONTUSE As Short = -1
    ''' <summary>
    ''' Holds 12, the same value as NCRPOS_MAXSELROWS. The two constants are separate declarations,
    ''' so changing one does not change the other.
    ''' </summary>
    Public Const NCRCL_MAXSELROWS As Short = 12

End Module
