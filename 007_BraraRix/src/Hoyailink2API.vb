' Declares a native DLL's session, file, order, stock and track-and-trace functions for .NET as
' Shared P/Invoke methods, and adds helpers that move an array of file filters into unmanaged
' memory for the extended session-list call. Callers trade plain UInteger handles: they open or
' create something, walk list results with a getFirst.../getNext... pair until False, and then
' close what they opened, checking getLastError before trusting a result. Every structure uses
' sequential layout with Pack 1 and, where it holds text, inline Unicode strings, so field order
' and fixed widths must stay exactly as declared to line up with the native records.
' doOpenSessionListExt builds the filter block with getPointerForFileFilterList, calls
' openSessionListExt and frees the block in a Finally step.
Imports System.Runtime.InteropServices

''' <summary>
''' All members are Shared declarations over hoyabus.dll plus a few marshalling helpers. Handles are
''' plain UInteger values, and OBNOVIK_INVALID_HANDLE is 0. Every list handle from an open...List call
''' is paired with its close...List call, and openFile and createFile handles are paired with
''' closeFile.
''' </summary>
Public Class Hoyailink2API
    '-------------------------------------------------------------------------------------------------------------

    ' Initialize application 
    ' to be called before using any other function of api
    <DllImport("hoyabus.dll")> Public Shared Sub initializeApplication(ByVal AppId As UInteger)
    End Sub

    ' deinitialize application
    ' to be called after the last use of the api
    <DllImport("hoyabus.dll")> Public Shared Sub finalizeApplication()
    End Sub

    ' Get last error code, return value of forgoing api functions makes only sense if error code is 0.
    <DllImport("hoyabus.dll")> Public Shared Function getLastError() As UInteger
    End Function

    '-------------------------------------------------------------------------------------------------------------

    <DllImport("hoyabus.dll", EntryPoint:="getInstalledApplications")> Public Shared Function getInstalledApplications() As UInteger
    End Function

    ''' <summary>
    ''' ApplicationIdent is a plain UInteger passed by value, and the result comes back unchanged;
    ''' the APPID_ constants further down are the identifier values declared in this class.
    ''' </summary>
    <DllImport("hoyabus.dll")> Public Shared Function launchApplication(ByVal ApplicationIdent As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' The W entry point with CharSet.Unicode passes SessionId as a UTF-16 string, which matches
    ''' the fixed-width Unicode session ids in SessionFilter and SessionListItem.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="launchApplicationWithSessionW", _
               CharSet:=CharSet.Unicode)> Public Shared Function launchApplicationWithSession(ByVal ApplicationIdent As UInteger, ByVal SessionId As String) As UInteger
    End Function

    ''' <summary>
    ''' The StringBuilder is the output buffer, and its capacity sets how many characters the native
    ''' side can write, so size it before the call, for example to OBNOVIK_SESSION_IDENT_LEN (64),
    ''' the width session ids have in the structures below.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="getCurrentSessionIdW", _
               CharSet:=CharSet.Unicode)> Public Shared Function getCurrentSessionId(ByVal SessionId As Text.StringBuilder) As UInteger
    End Function


    '------------------------ Session handling --------------------------------------------------------------------

    ' Create new session and return session Id.

    <DllImport("hoyabus.dll", _
               EntryPoint:="createSessionW", _
               CharSet:=CharSet.Unicode)> Public Shared Function createSession(ByVal SessionId As Text.StringBuilder) As UInteger
    End Function

    ' Open existing session and return session handle.

    <DllImport("hoyabus.dll", _
               EntryPoint:="openSessionW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openSession(ByVal SessionId As String) As UInteger
    End Function

    ' Close open session through session handle.

    <DllImport("hoyabus.dll")> Public Shared Function closeSession(ByVal SessionHandle As UInteger) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function
    ' Delete session.

    <DllImport("hoyabus.dll", _
               EntryPoint:="deleteSessionW", _
               CharSet:=CharSet.Unicode)> Public Shared Function deleteSession(ByVal SessionId As String) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '--------------------- Manage session commissions -------------------------------------------------------------

    ' Set session commission.

    <DllImport("hoyabus.dll", _
               EntryPoint:="setSessionCommissionW", _
               CharSet:=CharSet.Unicode)> Public Shared Function setSessionCommission(ByVal SessionHandle As UInteger, _
                                                                                      ByVal Commission As String) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function


    ' Get session commission.

    <DllImport("hoyabus.dll", _
               EntryPoint:="getSessionCommissionW", _
               CharSet:=CharSet.Unicode)> Public Shared Function getSessionCommission(ByVal SessionHandle As UInteger, _
                                                                                      ByVal Commission As Text.StringBuilder) As Integer
    End Function

    '--------------------------Order Number (project code) handling ---
    <DllImport("hoyabus.dll", _
               EntryPoint:="setSessionOrderNumber", _
               CharSet:=CharSet.Unicode)> Public Shared Function setSessionOrderNumber(ByVal SessionHandle As UInteger, _
                                                                         ByVal OrderNumber As UInteger) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function
    ''' <summary>
    ''' OrderNumber is ByRef, so the marshaller passes its address and the native value is written
    ''' back into the caller's variable; the I1 attribute reads the result as a one-byte native bool
    ''' rather than a four-byte BOOL.
    ''' </summary>
    <DllImport("hoyabus.dll", _
               EntryPoint:="getSessionOrderNumber", _
               CharSet:=CharSet.Unicode)> Public Shared Function getSessionOrderNumber(ByVal SessionHandle As UInteger, _
   ByRef OrderNumber As UInteger) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------------------------- File handling -------------------------------------------------------------------

    ' structure definition and constant definition for file attributes. 

    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure FileListFilter
        ''' <summary>
        ''' ByValTStr embeds the name inline as OBNOVIK_FILE_NAME_LEN (128) UTF-16 characters, that
        ''' is 256 bytes, so the packed record is 256 + 4 + 4 = 264 bytes; longer names are
        ''' truncated to fit the fixed field.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_FILE_NAME_LEN)> Public fileName As String
        Public fileAttr As UInteger ' bitmask see OBNOVIK_FILE_ATTR..
        Public fileFormat As UInteger 'supported file format list. see OBNOVIK_FILE_FORMAT_....
    End Structure

    ' Open File list for specific session

    <DllImport("hoyabus.dll", _
               EntryPoint:="openFileListW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openFileList(ByVal SessionHandle As UInteger, _
                                                                             Optional ByVal Filter As UInteger = 0) As UInteger
    End Function
    ''' <summary>
    ''' Shares the openFileListW entry point with the UInteger overload, but passes the filter by
    ''' reference, so the native side gets the address of a 264-byte FileListFilter instead of the
    ''' value 0 the other overload defaults to.
    ''' </summary>
    <DllImport("hoyabus.dll", _
               EntryPoint:="openFileListW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openFileList(ByVal SessionHandle As UInteger, _
                                                                             ByRef Filter As FileListFilter) As UInteger
    End Function


    ''' <summary>
    ''' With Pack 1 there is no padding, so the record is exactly 7 bytes: a 2-byte Year followed by
    ''' five single bytes. Every structure that embeds it relies on that size for the offsets of its
    ''' later fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure OBNOVIK_DATETIME
        Public Year As UInt16
        Public Month As Byte
        Public Day As Byte
        Public Hours As Byte
        Public Minutes As Byte
        Public Seconds As Byte

    End Structure

    ''' <summary>
    ''' Filled in place by getFirstFileItem and getNextFileItem through ByRef. The packed size is
    ''' 256 name bytes + 4 + 7 + 4 + 7 + 4 + 128 for the format array = 410 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure FileListItem
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_FILE_NAME_LEN)> Public fileName As String
        Public fileAttr As UInteger
        Public createTime As OBNOVIK_DATETIME
        Public createApp As UInteger
        Public changeTime As OBNOVIK_DATETIME
        Public changeApp As UInteger
        ''' <summary>
        ''' ByValArray with SizeConst 16 * 2 embeds exactly 32 UInteger entries (128 bytes) in the
        ''' record, and the marshaller builds a 32-element array when the item comes back from the
        ''' native side.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16 * 2)> Public supportedFileFormats As UInteger()
    End Structure

    ' get the first file list item. 
    ' If function returns true use getNextFileItem(...) for the next item
    ' until function returns false 
    <DllImport("hoyabus.dll", _
               EntryPoint:="getFirstFileItemW", _
               CharSet:=CharSet.Unicode)> Public Shared Function getFirstFileItem(ByVal ListHandle As UInteger, _
                                                                                  ByRef Item As FileListItem) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' get the next file item. Call getFirstFileItem(...) before first and ends
    ' when function returns false 
    <DllImport("hoyabus.dll", _
               EntryPoint:="getNextFileItemW", _
               CharSet:=CharSet.Unicode)> Public Shared Function getNextFileItem(ByVal ListHandle As UInteger, _
                                                                                 ByRef Item As FileListItem) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' close file list
    <DllImport("hoyabus.dll")> Public Shared Sub closeFileList(ByVal ListHandle As UInteger)
    End Sub

    ' create file for given session, returns file handle
    ' In recent versions, the file is not created but locked on the server. 
    ' CreateFile will not fail if a file already exists, it will add new content 
    ' to the already available content of the file.
    <DllImport("hoyabus.dll", EntryPoint:="createFileW", _
               CharSet:=CharSet.Unicode)> Public Shared Function createFile(ByVal SessionHandle As UInteger, _
                                                                            ByVal FileName As String, _
                                                                            ByVal Format As UInteger) As UInteger
    End Function

    ' open file for reading/appending
    ' if file format is not supported EInvalidFileFormat exception is thrown
    <DllImport("hoyabus.dll", _
               EntryPoint:="openFileW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openFile(ByVal SessionHandle As UInteger, _
                                                                          ByVal FileName As String, _
                                                                          ByVal Format As UInteger) As UInteger
    End Function

    ' write data to open file, return amount of bytes which are really written
    <DllImport("hoyabus.dll")> Public Shared Function writeFile(ByVal FileHandle As UInteger, _
                                                                ByVal Data As Byte(), _
                                                                ByVal Count As Integer) As Integer
    End Function

    ' read data from open file return amount of bytes which are really read
    <DllImport("hoyabus.dll")> Public Shared Function readFile(ByVal FileHandle As UInteger, _
                                                               <Out()> ByVal Data As Byte(), _
                                                               ByVal Count As Integer) As Integer
    End Function

    ' close open file, commits all changes made to the open file
    <DllImport("hoyabus.dll")> Public Shared Function closeFile(ByVal FileHandle As UInteger) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    '------------------------ Session handling --------------------------------------------------------------------

    Public Const SIZEOF_SESSIONFILTEREXT As UInteger = 280
    ''' <summary>
    ''' Matches the packed size of SessionFilterExt2 when IntPtr is 4 bytes: 4 (size) + 128 + 128
    ''' (two 64-character Unicode fields) + 4 (orderNumber) + 7 + 7 + 2 + 4 = 284. That is 4 more
    ''' than SIZEOF_SESSIONFILTEREXT (280) for the added orderNumber.
    ''' </summary>
    Public Const SIZEOF_SESSIONFILTEREXT2 As UInteger = 284

    ''' <summary>
    ''' Plain filter for openSessionList, made of two inline 64-character Unicode strings and two
    ''' 7-byte dates, 128 + 128 + 7 + 7 = 270 bytes with Pack 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure SessionFilter
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_SESSION_IDENT_LEN)> Public sessionId As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_COMMISSION_IDENT_LEN)> Public commission As String
        Public changedFrom As OBNOVIK_DATETIME
        Public changedTo As OBNOVIK_DATETIME
    End Structure

    ''' <summary>
    ''' Extended filter that keeps its file filters outside the record, reached through
    ''' fileFilterList and counted by fileFilterCount; doOpenSessionListExt fills those two fields
    ''' before the call.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure SessionFilterExt
        ''' <summary>
        ''' SIZEOF_SESSIONFILTEREXT (280) equals this record's packed size in a 32-bit process: 4 +
        ''' 128 + 128 + 7 + 7 + 2 + 4.
        ''' </summary>
        Public size As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_SESSION_IDENT_LEN)> Public sessionId As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_COMMISSION_IDENT_LEN)> Public commission As String
        Public changedFrom As OBNOVIK_DATETIME
        Public changedTo As OBNOVIK_DATETIME
        ''' <summary>
        ''' Being UInt16, the count tops out at 65535; doOpenSessionListExt converts the array
        ''' length with CUShort.
        ''' </summary>
        Public fileFilterCount As UInt16
        ''' <summary>
        ''' Address of an unmanaged block of consecutive 264-byte FileListFilter records, as built
        ''' by getPointerForFileFilterList, or IntPtr.Zero when there are none.
        ''' </summary>
        Public fileFilterList As IntPtr
    End Structure
    ''' <summary>
    ''' Same as SessionFilterExt except that orderNumber sits after commission, which moves every
    ''' later field 4 bytes further; its packed size is SIZEOF_SESSIONFILTEREXT2.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure SessionFilterExt2
        Public size As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_SESSION_IDENT_LEN)> Public sessionId As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_COMMISSION_IDENT_LEN)> Public commission As String
        ''' <summary>
        ''' Must stay between commission and changedFrom, because the native side reads the fields
        ''' by position in the packed record.
        ''' </summary>
        Public orderNumber As UInteger
        Public changedFrom As OBNOVIK_DATETIME
        Public changedTo As OBNOVIK_DATETIME
        Public fileFilterCount As UInt16
        Public fileFilterList As IntPtr
    End Structure


    ''' <summary>
    ''' Filled by getFirstSessionItem and getNextSessionItem. Each UInteger after a date sits
    ''' directly behind the 7-byte OBNOVIK_DATETIME with no padding because of Pack 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure SessionListItem
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_SESSION_IDENT_LEN)> Public sessionId As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=OBNOVIK_COMMISSION_IDENT_LEN)> Public commission As String
        Public createdDate As OBNOVIK_DATETIME
        Public createdFrom As UInteger
        Public changedDate As OBNOVIK_DATETIME
        Public changedFrom As UInteger
        'this array is not used at the moment
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=64)> Public applications As UInteger()

    End Structure

    ' open session list with optional filter
    <DllImport("hoyabus.dll", _
               EntryPoint:="openSessionListW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openSessionList(Optional ByVal Filter As UInteger = 0) As UInteger
    End Function
    ''' <summary>
    ''' Same openSessionListW entry point as the UInteger overload, but passes the address of a
    ''' SessionFilter. VB chooses this overload when a SessionFilter variable is given and the other
    ''' when the argument is left out.
    ''' </summary>
    <DllImport("hoyabus.dll", _
               EntryPoint:="openSessionListW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openSessionList(ByRef Filter As SessionFilter) As UInteger
    End Function

    ''' <summary>
    ''' The default 0 is passed where the filter would go, for a call made without a filter record.
    ''' </summary>
    <DllImport("hoyabus.dll", _
               EntryPoint:="openSessionListExtW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openSessionListExt(Optional ByVal Filter As UInteger = 0) As UInteger
    End Function
    ''' <summary>
    ''' Passes SessionFilterExt by reference; the first doOpenSessionListExt calls this overload
    ''' after placing the file filter list in unmanaged memory.
    ''' </summary>
    <DllImport("hoyabus.dll", _
               EntryPoint:="openSessionListExtW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openSessionListExt(ByRef Filter As SessionFilterExt) As UInteger
    End Function
    ''' <summary>
    ''' The SessionFilterExt2 overload of the same entry point, reached from the second
    ''' doOpenSessionListExt; its record is 4 bytes longer because of orderNumber.
    ''' </summary>
    <DllImport("hoyabus.dll", _
               EntryPoint:="openSessionListExtW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openSessionListExt(ByRef Filter As SessionFilterExt2) As UInteger
    End Function

    ' get the first session list item. 
    ' If function returns true use getNextSessionItem(...) for the next item
    ' until function returns false 
    <DllImport("hoyabus.dll", _
               EntryPoint:="getFirstSessionItemW", _
               CharSet:=CharSet.Unicode)> Public Shared Function getFirstSessionItem(ByVal ListHandle As UInteger, _
                                                                                     ByRef Item As SessionListItem) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' get the next session item. Call getFirstSessionItem(...) before first and ends
    ' when function returns false 
    <DllImport("hoyabus.dll", _
               EntryPoint:="getNextSessionItemW", _
               CharSet:=CharSet.Unicode)> Public Shared Function getNextSessionItem(ByVal ListHandle As UInteger, _
                                                                                    ByRef Item As SessionListItem) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ' close session list
    <DllImport("hoyabus.dll")> Public Shared Sub closeSessionList(ByVal ListHandle As UInteger)
    End Sub

    '-------------------------------------------------------------------------------------------------------------

    <DllImport("hoyabus.dll", EntryPoint:="registerApplicationW", _
               CharSet:=CharSet.Unicode)> Public Shared Function registerApplication(ByVal ApplicationIdent As UInteger, _
                                                                                     ByVal Command As String, _
                                                                                     ByVal Seckey As String) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ''' <summary>
    ''' Seckey goes in as a Unicode string next to the identifier, the same way registerApplication
    ''' takes it, and the I1 return reads a one-byte bool.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="unregisterApplicationW", _
               CharSet:=CharSet.Unicode)> Public Shared Function unregisterApplication(ByVal ApplicationIdent As UInteger, _
                                                                                       ByVal Seckey As String) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ''' <summary>
    ''' VBByRefStr passes CommandLine as a writable buffer and copies its contents back into the
    ''' variable after the call, so the string should already be at least Size characters long, for
    ''' example made with Space(Size), to give the native side that much room.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="getRegisteredApplicationCommand", _
               CharSet:=CharSet.Unicode)> Public Shared Function getRegisteredApplicationCommand(ByVal ApplicationIdent As UInteger, _
                                                                                                 <MarshalAs(UnmanagedType.VBByRefStr)> ByRef CommandLine As String, _
                                                                                                 ByVal Size As UInteger) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ''' <summary>
    ''' Returned through the ByRef OrderInfo of sendOrderBySession. Pack 1 gives 4 + 4 + 2 + 2 = 12
    ''' bytes, and the ESTPRODTYPE_ constants below cover the values 0 to 4.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure OrderInformation
        Public hoyailogOrderNumber As Integer
        Public prodSysOrderNumber As Integer
        Public estDeliveryTimeDays As UInt16
        Public estProdType As UInt16
    End Structure
    ''' <summary>
    ''' Unicode with Pack 1 gives 4 + 2 + 81 * 2 + 256 * 2 = 680 bytes. The warehouse strings are
    ''' inline fixed-width fields, so the ByRef overload of sendStockAvailabilityCheck fills the
    ''' record in place.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure StockAvailabilityInformation
        Public enquiryNumber As UInteger
        Public deliveryTime As UInt16
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=81)> Public warehouseCode As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public warehouseName As String

    End Structure

    ''' <summary>
    ''' Passed ByRef to the order, stock and track-and-trace calls. Each string is inline with a
    ''' fixed width of 5, 11, 41 and 41 characters, so longer values are truncated when marshalled.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure HoyailogLoginData
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=5)> Public CountryCode As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=11)> Public CustomerNumber As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public LoginName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public Password As String
    End Structure


    ''' <summary>
    ''' Login and OrderInfo are passed by reference, so OrderInfo is filled in place, and the
    ''' Boolean result is read as a one-byte bool.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="sendOrderBySessionW", _
               CharSet:=CharSet.Unicode)> Public Shared Function sendOrderBySession(ByRef Login As HoyailogLoginData, _
                                                                                    ByVal SessionId As String, _
                                                                                    ByVal secKey As String, _
                                                                                    ByRef OrderInfo As OrderInformation) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ''' <summary>
    ''' Unlike sendOrderBySession, this returns a plain Integer rather than a bool; the
    ''' STOCKAVAILABILITY_ constants below list 0, 1 and 2.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="sendStockAvailabilityCheckW", _
         CharSet:=CharSet.Unicode)> Public Shared Function sendStockAvailabilityCheck(ByRef Login As HoyailogLoginData, _
                                                                ByVal SessionId As String, _
                                                                ByVal secKey As String, _
                                                                ByRef StockInfo As StockAvailabilityInformation) As Integer
    End Function

    ''' <summary>
    ''' Same entry point, but StockInfo is a plain UInteger that defaults to 0, for a call that
    ''' gives no StockAvailabilityInformation record to fill.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="sendStockAvailabilityCheckW", _
     CharSet:=CharSet.Unicode)> Public Shared Function sendStockAvailabilityCheck(ByRef Login As HoyailogLoginData, _
                                                            ByVal SessionId As String, _
                                                            ByVal secKey As String, _
                                                            Optional ByVal StockInfo As UInteger = 0) As Integer
    End Function


    ''' <summary>
    ''' Unicode with Pack 1 gives 64 * 2 + 4 + 255 * 2 = 642 bytes per entry, and
    ''' getLastLogicalErrorCodes writes entries of this size one after another into the caller's
    ''' array.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure LogicalErrorEntry
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)> Public sessionId As String
        Public errorCode As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=255)> Public errorText As String
    End Structure


    ''' <summary>
    ''' The caller allocates Data before the call. LPArray passes it as a pointer to the first
    ''' element, and Out copies the entries back afterwards without copying any in; a Nothing array
    ''' is passed as a null pointer.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="getLastLogicalErrorCodesW", _
           CharSet:=CharSet.Unicode)> Public Shared Function getLastLogicalErrorCodes(<Out(), MarshalAs(UnmanagedType.LPArray)> ByVal Data() As LogicalErrorEntry) As Integer
    End Function

    '--------------------------------------------------------------------------------------------

    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Unicode)> Structure TrackAndTraceEntry
        ''' <summary>
        ''' Every ByValTStr width here must stay as declared, since the offset of each later field
        ''' in the packed record depends on the widths before it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=11)> Public customer_number As String	'char customer_number[CUSTOMERNUMBER_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public order_number As String	'char order_number[ORDERNUMBER_LEN]
        Public order_date As OBNOVIK_DATETIME	'OtsDateTime order_date
        Public order_type As UInt16	'unsigned short order_type
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public station As String	'char station[STATION_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public logistic_station As String 'char logistic_station[STATION_LEN]
        Public delivery_date As OBNOVIK_DATETIME	'OtsDateTime delivery_date
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public commission1 As String	'char commission1[COMMISSION_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public commission2 As String	'char commission2[COMMISSION_LEN]
        ''' <summary>
        ''' I1 makes each bool one byte; without it the marshaller would use a four-byte BOOL and
        ''' shift every field after it.
        ''' </summary>
        <MarshalAs(UnmanagedType.I1)> Public mets As Boolean	' bool mets
        <MarshalAs(UnmanagedType.I1)> Public help As Boolean	' bool help
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public right_lens As String	'char right_lens[LENS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public right_color As String	'char right_color[COLOR_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public right_coating As String	'char right_coating[COATING_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public right_sphere As String	'char right_sphere[COAXIS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public right_cylinder As String	'char right_cylinder[COAXIS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public right_axis As String	'char right_axis[COAXIS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public right_addition As String	'char right_addition[COAXIS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public left_lens As String	'char left_lens[LENS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public left_color As String	'char left_color[COLOR_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public left_coating As String	'char left_coating[COATING_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public left_sphere As String	'char left_sphere[COAXIS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public left_cylinder As String	'char left_cylinder[COAXIS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public left_axis As String	'char left_axis[COAXIS_LEN]
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=41)> Public left_addition As String	'char left_addition[COAXIS_LEN]
        ''' <summary>
        ''' The last field of the record, so its offset depends on every width before it, including
        ''' the two one-byte bools.
        ''' </summary>
        Public hoyailog_station_code As UInt16	'unsigned short hoyailog_station_code

    End Structure

    'openTrackAndTraceList(HoyailogLoginData *pObnovikLogin, const char *seckey, unsigned int max_count);

    <DllImport("hoyabus.dll", EntryPoint:="openTrackAndTraceListW", _
               CharSet:=CharSet.Unicode)> Public Shared Function openTrackAndTraceList(ByRef Login As HoyailogLoginData, _
                                                                                    ByVal secKey As String, _
                                                                                    ByVal maxCount As Integer) As UInteger
    End Function

    '	bool getFirstTrackAndTraceEntry(unsigned int handle, TrackAndTraceEntry *entry);
    <DllImport("hoyabus.dll", EntryPoint:="getFirstTrackAndTraceEntryW", _
               CharSet:=CharSet.Unicode)> Public Shared Function getFirstTrackAndTraceEntry(ByVal Handle As UInteger, _
                                                                                  ByRef Entry As TrackAndTraceEntry) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function
    'bool getNextTrackAndTraceEntry(unsigned int handle, TrackAndTraceEntry *entry);
    <DllImport("hoyabus.dll", EntryPoint:="getNextTrackAndTraceEntryW", _
              CharSet:=CharSet.Unicode)> Public Shared Function getNextTrackAndTraceEntry(ByVal Handle As UInteger, _
                                                                                 ByRef Entry As TrackAndTraceEntry) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function
    ' void closeTrackAndTraceList(unsigned int handle);
    <DllImport("hoyabus.dll")> Public Shared Sub closeTrackAndTraceList(ByVal Handle As UInteger)
    End Sub

    ''' <summary>
    ''' VBByRefStr copies sso2 into a native buffer and back, so sso2 should already hold at least
    ''' size characters before the call for the result to fit.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="getSSO2", _
             CharSet:=CharSet.Unicode)> Public Shared Function getSSO2(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef sso2 As String, ByVal size As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' The string goes in as UTF-16 through the W-style Unicode marshalling, and the result is a
    ''' one-byte bool.
    ''' </summary>
    <DllImport("hoyabus.dll", EntryPoint:="setSSO2", _
           CharSet:=CharSet.Unicode)> Public Shared Function setSSO2(ByVal sso2 As String) As <MarshalAs(UnmanagedType.I1)> Boolean
    End Function

    ''' <summary>
    ''' Copies each FileListFilter into one block from AllocHGlobal and returns its address, which
    ''' the caller owns and must release with Marshal.FreeHGlobal. Nothing or an empty array returns
    ''' IntPtr.Zero and allocates nothing.
    ''' </summary>
    Public Shared Function getPointerForFileFilterList(ByRef array As FileListFilter()) As IntPtr

        If array Is Nothing OrElse array.Length = 0 Then Return IntPtr.Zero

        ' This is the marshalled size, not the managed size: 264 bytes for the 128-character
        ' Unicode name plus two UIntegers, so three filters take 792 bytes.
        Dim aStructSize = Marshal.SizeOf(GetType(FileListFilter))
        Dim aArrayMem = Marshal.AllocHGlobal(aStructSize * array.Length)

        Try
            ' The walking pointer starts at the block's base, and ToInt64 keeps the address
            ' arithmetic right in both 32-bit and 64-bit processes.
            Dim aCurrent = New IntPtr(aArrayMem.ToInt64())
            For i As Integer = 0 To array.Length - 1
                ' Writes record i at the current position and turns the name string into its
                ' inline UTF-16 form.
                Marshal.StructureToPtr(array(i), aCurrent, True)
                ' Moves ahead by one record, so entry i lands at base + i * 264, the contiguous
                ' layout that a pointer plus count describes.
                aCurrent = New IntPtr(aCurrent.ToInt64() + aStructSize)
            Next
        Catch
            ' The caller never receives the address if a copy throws, so the block is released
            ' here before the exception is rethrown.
            Marshal.FreeHGlobal(aArrayMem)
            Throw
        End Try

        Return aArrayMem
    End Function

    ''' <summary>
    ''' filter arrives by value, so setting fileFilterCount and fileFilterList changes only this
    ''' local copy. The unmanaged list lives only for the duration of the openSessionListExt call.
    ''' </summary>
    Public Shared Function doOpenSessionListExt(ByVal filter As SessionFilterExt, ByVal fileList As FileListFilter()) As UInteger
        Dim aResult As UInteger = 0
        Dim aFileFilterList As IntPtr = IntPtr.Zero
        Try
            If Not fileList Is Nothing AndAlso fileList.Length > 0 Then
                ' Under VB's default overflow checking, CUShort raises an OverflowException for
                ' more than 65535 filters, before any memory is allocated.
                filter.fileFilterCount = CUShort(fileList.Length)
                ' InlineAssignHelper stores the pointer both in the struct field and in
                ' aFileFilterList, so the Finally block still knows what to free.
                filter.fileFilterList = InlineAssignHelper(aFileFilterList, getPointerForFileFilterList(fileList))

            Else

                filter.fileFilterCount = 0
                ' Nothing for an IntPtr field is IntPtr.Zero, so the native side gets a null list
                ' together with a count of 0.
                filter.fileFilterList = Nothing
            End If
            ' Resolves to the ByRef SessionFilterExt overload because of filter's type, so the
            ' native side receives the address of the filled-in copy.
            aResult = openSessionListExt(filter)
        Finally

            ' Frees only when a block was allocated; the list is released whether
            ' openSessionListExt returns or throws.
            If aFileFilterList <> IntPtr.Zero Then
                Marshal.FreeHGlobal(aFileFilterList)
            End If
        End Try

        Return aResult

    End Function
    ''' <summary>
    ''' Same steps as the SessionFilterExt version, for the layout that carries orderNumber; the
    ''' type of filter selects the Ext2 overload of openSessionListExt.
    ''' </summary>
    Public Shared Function doOpenSessionListExt(ByVal filter As SessionFilterExt2, ByVal fileList As FileListFilter()) As UInteger
        Dim aResult As UInteger = 0
        Dim aFileFilterList As IntPtr = IntPtr.Zero
        Try
            If Not fileList Is Nothing AndAlso fileList.Length > 0 Then
                filter.fileFilterCount = CUShort(fileList.Length)
                filter.fileFilterList = InlineAssignHelper(aFileFilterList, getPointerForFileFilterList(fileList))

            Else

                filter.fileFilterCount = 0
                filter.fileFilterList = Nothing
            End If
            aResult = openSessionListExt(filter)
        Finally

            If aFileFilterList <> IntPtr.Zero Then
                Marshal.FreeHGlobal(aFileFilterList)
            End If
        End Try

        Return aResult

    End Function

    ''' <summary>
    ''' Lets an assignment act as an expression: it sets target through ByRef and returns the same
    ''' value, so one line can fill both the local variable and the struct field.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

#Region " Flag Definitions aus HoyabusCommon.h "

    ' Bits 0 ... 15 identifying the application
    ' Corresponding bits are optional (not mandatory)

    Public Const APPID_NONE As UInteger = 0
    ''' <summary>
    ''' Each APPID_ value is a distinct power of two, so identifiers combine with Or and are tested
    ''' with And, for example APPID_PMS Or APPID_HOYAILOG = 8192 + 16384 = 24576.
    ''' </summary>
    Public Const APPID_HVCC_CENTERCENTER As UInteger = 1
    Public Const APPID_HVCC_MATERAILCONS As UInteger = 2
    Public Const APPID_OBNOVIK_PRICELIST As UInteger = 4
    Public Const APPID_HVCC_INDOOR_CONS As UInteger = 8
    Public Const APPID_HVCC_VISION_CONS As UInteger = 16
    Public Const APPID_VISUREAL As UInteger = 32
    Public Const APPID_HVCC_CONDPRICE_VIEW As UInteger = 64
    Public Const APPID_HVCC_CONDPRICE_EDIT As UInteger = 128
    Public Const APPID_MYIDENT_APP As UInteger = 256
    Public Const APPID_OBNOVIK_HOYALOG As UInteger = 512
    Public Const APPID_MYIDENT_SETTINGS As UInteger = 1024
    Public Const APPID_MYIDENT_OFFLINEINSTALL As UInteger = 2048
    Public Const APPID_HVCC_CONDPRICE_OFFLINEINST As UInteger = 4096
    Public Const APPID_PMS As UInteger = 8192
    Public Const APPID_HOYAILOG As UInteger = 16384
    Public Const APPID_HOYALOAD As UInteger = 32768
    Public Const APPID_REFRACTION As UInteger = 65536
    Public Const APPID_LAB_MANAGEMENT As UInteger = 131072

#End Region ' Flag Definitions

#Region " Constante defs aus  HoyabusCommon.h "
    ''' <summary>
    ''' The open, create and list calls return UInteger handles, and a result equal to this constant
    ''' is not a usable handle.
    ''' </summary>
    Public Const OBNOVIK_INVALID_HANDLE As UInteger = 0
    ''' <summary>
    ''' Character widths of the session id and commission fields in SessionFilter, SessionFilterExt,
    ''' SessionFilterExt2 and SessionListItem, so each takes 128 bytes under Unicode.
    ''' </summary>
    Public Const OBNOVIK_SESSION_IDENT_LEN As Integer = 64
    Public Const OBNOVIK_COMMISSION_IDENT_LEN As Integer = 64
    Public Const OBNOVIK_TRACED_DATA_IDENT_LEN As Integer = 64
    ''' <summary>
    ''' Character width of the name field in FileListFilter and FileListItem, which is 256 bytes in
    ''' Unicode.
    ''' </summary>
    Public Const OBNOVIK_FILE_NAME_LEN As Integer = 128
    ''' <summary>
    ''' Format codes for the Format arguments of createFile and openFile and for the fileFormat
    ''' filter field, grouped by thousands.
    ''' </summary>
    Public Const OBNOVIK_FILE_FORMAT_BINARY As UInteger = 1000
    Public Const OBNOVIK_FILE_FORMAT_EDIFACT As UInteger = 1001
    Public Const OBNOVIK_FILE_FORMAT_HOYAXML As UInteger = 1002
    Public Const OBNOVIK_FILE_FORMAT_JPEG As UInteger = 2000
    Public Const OBNOVIK_FILE_FORMAT_GIF As UInteger = 2001
    Public Const OBNOVIK_FILE_FORMAT_OMA As UInteger = 3000
#End Region ' Constante defs

#Region " Error code definitions "
    ''' <summary>
    ''' VB reads integer literals with leading zeros as decimal, so these codes run from 100000 to
    ''' 100023, 110000 to 110004 and 120000 to 120003, plus 199999; compare them with the result of
    ''' getLastError.
    ''' </summary>
    Public Const HOYABUS_NO_ERROR As UInteger = 0
    Public Const HOYABUS_ERROR_INVALID_PARAMETER As UInteger = 00000000000100000
    Public Const HOYABUS_ERROR_NOT_INITIALIZED As UInteger = 00000000000100001
    Public Const HOYABUS_ERROR_CREATE_SID As UInteger = 00000000000100002
    Public Const HOYABUS_ERROR_OPEN_SID As UInteger = 00000000000100003
    Public Const HOYABUS_ERROR_INVALID_SID As UInteger = 00000000000100004
    Public Const HOYABUS_ERROR_CREATE_FILE As UInteger = 00000000000100005
    Public Const HOYABUS_ERROR_INVALID_FID As UInteger = 00000000000100006
    Public Const HOYABUS_ERROR_WRITE_FILE As UInteger = 00000000000100007
    Public Const HOYABUS_ERROR_CREATE_FILELIST As UInteger = 00000000000100008
    Public Const HOYABUS_ERROR_INVALID_HANDLE As UInteger = 00000000000100009
    Public Const HOYABUS_ERROR_INTERNAL_ERROR As UInteger = 00000000000100010
    Public Const HOYABUS_ERROR_LOGICAL As UInteger = 00000000000100011
    Public Const HOYABUS_ERROR_INVALID_FILENAME As UInteger = 00000000000100012
    Public Const HOYABUS_ERROR_INVALID_COMMISSION As UInteger = 00000000000100013
    Public Const HOYABUS_ERROR_UNKNOWN_FUNCTION As UInteger = 00000000000100014
    Public Const HOYABUS_ERROR_NOT_AVAILABLE As UInteger = 00000000000100015
    Public Const HOYABUS_ERROR_DELETE_SID As UInteger = 00000000000100016
    Public Const HOYABUS_ERROR_AUTHORIZATION As UInteger = 00000000000100017
    Public Const HOYABUS_ERROR_INVALID_SECKEY As UInteger = 00000000000100018
    Public Const HOYABUS_ERROR_SYSACCESS As UInteger = 00000000000100019
    Public Const HOYABUS_ERROR_FILE_NOT_FOUND As UInteger = 00000000000100020
    Public Const HOYABUS_ERROR_INVALID_FILEFORMAT As UInteger = 00000000000100021
    Public Const HOYABUS_ERROR_SID_NOT_FOUND As UInteger = 00000000000100022
    Public Const HOYABUS_ERROR_NO_DATA As UInteger = 00000000000100023 ' not implemented
    ''' <summary>
    ''' Codes from 110000 on form a separate group from the general 1000xx codes above.
    ''' </summary>
    Public Const HOYABUS_ERROR_MASTER_FAILED As UInteger = 00000000000110000
    Public Const HOYABUS_ERROR_COMMUNICATION As UInteger = 00000000000110001
    Public Const HOYABUS_ERROR_CONNECTION As UInteger = 00000000000110002
    Public Const HOYABUS_ERROR_TIMEOUT As UInteger = 00000000000110003
    Public Const HOYABUS_ERROR_SOCKET_READ As UInteger = 00000000000110004
    ''' <summary>
    ''' Codes from 120000 on form the SOAP group.
    ''' </summary>
    Public Const HOYABUS_ERROR_SOAP_NOTCONFIGURED As UInteger = 00000000000120000
    Public Const HOYABUS_ERROR_SOAP_NOTAVAILABLE As UInteger = 00000000000120001
    Public Const HOYABUS_ERROR_SOAP_COMMUNICATION As UInteger = 00000000000120002
    Public Const HOYABUS_ERROR_SOAP_RESPONSE As UInteger = 00000000000120003
    Public Const HOYABUS_ERROR_NOT_IMPLEMENTED As UInteger = 00000000000199999
#End Region ' Error code definitions


#Region " Delivery time infos "
    ''' <summary>
    ''' These are declared as UInteger while OrderInformation.estProdType is UInt16, and VB widens
    ''' the field when the two are compared.
    ''' </summary>
    Public Const ESTPRODTYPE_NOT_DEFINED As UInteger = 0
    Public Const ESTPRODTYPE_STOCK As UInteger = 1
    Public Const ESTPRODTYPE_RX As UInteger = 2
    Public Const ESTPRODTYPE_XRX As UInteger = 3
    Public Const ESTPRODTYPE_OVERRANGE As UInteger = 4
#End Region

#Region "StockAvailablity defines"

    ''' <summary>
    ''' These are UInteger values 0 to 2, while sendStockAvailabilityCheck returns an Integer, so
    ''' comparisons go through VB's numeric widening.
    ''' </summary>
    Public Const STOCKAVAILABILITY_ERROR As UInteger = 0
    Public Const STOCKAVAILABILITY_ONSTOCK As UInteger = 1
    Public Const STOCKAVAILABILITY_NOTONSTOCK As UInteger = 2

#End Region


#Region " Track & Trace "

    ''' <summary>
    ''' These are Byte-typed while TrackAndTraceEntry.order_type is UInt16, so a comparison widens
    ''' the constant.
    ''' </summary>
    Public Const OBNOVIK_TT_ORDERTYPE_UNDEF As Byte = 0
    Public Const OBNOVIK_TT_ORDERTYPE_STOCK As Byte = 1
    Public Const OBNOVIK_TT_ORDERTYPE_RX As Byte = 2

#End Region
End Class
