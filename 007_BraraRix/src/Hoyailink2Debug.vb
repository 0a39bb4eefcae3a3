' Turns the numeric error, application, file-format, stock-availability and track-and-trace
' order-type codes defined on Hoyailink2API into their constant names or readable labels. Every
' lookup is a Select Case over those constants. Each Case Else still returns a string that embeds
' the raw value in hexadecimal, so no lookup throws or returns Nothing for an unmapped code. The
' two shared arrays list the application and file-format codes these lookups name, so callers have
' something to enumerate. formatDate renders an OBNOVIK_DATETIME as a zero-padded date and time
' string.
Imports System.Text

Public Class Hoyailink2Debug

    ''' <summary>
    ''' Holds the 18 application codes that getApplicationConstantName and getApplicationDisplayName
    ''' map, in the same order as their Case branches, but it leaves out APPID_NONE, so iterating it
    ''' never yields that code. A new application has to be added here and to both Select Case
    ''' blocks, or the lookups report it through the hex fallback.
    ''' </summary>
    Public Shared KNOWN_APPLICATIONS() As UInt32 = {
        Hoyailink2API.APPID_HVCC_CENTERCENTER,
        Hoyailink2API.APPID_HVCC_MATERAILCONS,
        Hoyailink2API.APPID_OBNOVIK_PRICELIST,
        Hoyailink2API.APPID_HVCC_INDOOR_CONS,
        Hoyailink2API.APPID_HVCC_VISION_CONS,
        Hoyailink2API.APPID_VISUREAL,
        Hoyailink2API.APPID_HVCC_CONDPRICE_VIEW,
        Hoyailink2API.APPID_HVCC_CONDPRICE_EDIT,
        Hoyailink2API.APPID_MYIDENT_APP,
        Hoyailink2API.APPID_OBNOVIK_HOYALOG,
        Hoyailink2API.APPID_MYIDENT_SETTINGS,
        Hoyailink2API.APPID_MYIDENT_OFFLINEINSTALL,
        Hoyailink2API.APPID_HVCC_CONDPRICE_OFFLINEINST,
        Hoyailink2API.APPID_PMS,
        Hoyailink2API.APPID_HOYAILOG,
        Hoyailink2API.APPID_HOYALOAD,
        Hoyailink2API.APPID_REFRACTION,
        Hoyailink2API.APPID_LAB_MANAGEMENT
    }

    ''' <summary>
    ''' Lists the six file-format codes, matching the Case branches of getFileFormatConstantName and
    ''' getFileFormatDisplayName one for one; a format missing from those blocks is shown through
    ''' the hex fallback.
    ''' </summary>
    Public Shared KNOWN_FILEFORMATS() As UInt32 = {
        Hoyailink2API.OBNOVIK_FILE_FORMAT_BINARY,
        Hoyailink2API.OBNOVIK_FILE_FORMAT_EDIFACT,
        Hoyailink2API.OBNOVIK_FILE_FORMAT_HOYAXML,
        Hoyailink2API.OBNOVIK_FILE_FORMAT_JPEG,
        Hoyailink2API.OBNOVIK_FILE_FORMAT_GIF,
        Hoyailink2API.OBNOVIK_FILE_FORMAT_OMA
    }

    ''' <summary>
    ''' Returns the source-level name of a HOYABUS result code. Select Case tests the Cases top to
    ''' bottom and stops at the first match, so if two constants ever shared a value the earlier
    ''' name would be returned. HOYABUS_NO_ERROR is listed too, so a success code also prints by
    ''' name.
    ''' </summary>
    Public Shared Function getErrorConstantName(ByVal ErrorId As UInt32) As String
        Select Case ErrorId
            Case Hoyailink2API.HOYABUS_NO_ERROR
                Return "HOYABUS_NO_ERROR"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_PARAMETER
                Return "HOYABUS_ERROR_INVALID_PARAMETER"
            Case Hoyailink2API.HOYABUS_ERROR_NOT_INITIALIZED
                Return "HOYABUS_ERROR_NOT_INITIALIZED"
            Case Hoyailink2API.HOYABUS_ERROR_CREATE_SID
                Return "HOYABUS_ERROR_CREATE_SID"
            Case Hoyailink2API.HOYABUS_ERROR_OPEN_SID
                Return "HOYABUS_ERROR_OPEN_SID"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_SID
                Return "HOYABUS_ERROR_INVALID_SID"
            Case Hoyailink2API.HOYABUS_ERROR_CREATE_FILE
                Return "HOYABUS_ERROR_CREATE_FILE"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_FID
                Return "HOYABUS_ERROR_INVALID_FID"
            Case Hoyailink2API.HOYABUS_ERROR_WRITE_FILE
                Return "HOYABUS_ERROR_WRITE_FILE"
            Case Hoyailink2API.HOYABUS_ERROR_CREATE_FILELIST
                Return "HOYABUS_ERROR_CREATE_FILELIST"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_HANDLE
                Return "HOYABUS_ERROR_INVALID_HANDLE"
            Case Hoyailink2API.HOYABUS_ERROR_INTERNAL_ERROR
                Return "HOYABUS_ERROR_INTERNAL_ERROR"
            Case Hoyailink2API.HOYABUS_ERROR_LOGICAL
                Return "HOYABUS_ERROR_LOGICAL"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_FILENAME
                Return "HOYABUS_ERROR_INVALID_FILENAME"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_COMMISSION
                Return "HOYABUS_ERROR_INVALID_COMMISSION"
            Case Hoyailink2API.HOYABUS_ERROR_UNKNOWN_FUNCTION
                Return "HOYABUS_ERROR_UNKNOWN_FUNCTION"
            Case Hoyailink2API.HOYABUS_ERROR_NOT_AVAILABLE
                Return "HOYABUS_ERROR_NOT_AVAILABLE"
            Case Hoyailink2API.HOYABUS_ERROR_DELETE_SID
                Return "HOYABUS_ERROR_DELETE_SID"
            Case Hoyailink2API.HOYABUS_ERROR_AUTHORIZATION
                Return "HOYABUS_ERROR_AUTHORIZATION"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_SECKEY
                Return "HOYABUS_ERROR_INVALID_SECKEY"
            Case Hoyailink2API.HOYABUS_ERROR_SYSACCESS
                Return "HOYABUS_ERROR_SYSACCESS"
            Case Hoyailink2API.HOYABUS_ERROR_FILE_NOT_FOUND
                Return "HOYABUS_ERROR_FILE_NOT_FOUND"
            Case Hoyailink2API.HOYABUS_ERROR_INVALID_FILEFORMAT
                Return "HOYABUS_ERROR_INVALID_FILEFORMAT"
            Case Hoyailink2API.HOYABUS_ERROR_SID_NOT_FOUND
                Return "HOYABUS_ERROR_SID_NOT_FOUND"
            Case Hoyailink2API.HOYABUS_ERROR_NO_DATA
                Return "HOYABUS_ERROR_NO_DATA"
            Case Hoyailink2API.HOYABUS_ERROR_MASTER_FAILED
                Return "HOYABUS_ERROR_MASTER_FAILED"
            Case Hoyailink2API.HOYABUS_ERROR_COMMUNICATION
                Return "HOYABUS_ERROR_COMMUNICATION"
            Case Hoyailink2API.HOYABUS_ERROR_CONNECTION
                Return "HOYABUS_ERROR_CONNECTION"
            Case Hoyailink2API.HOYABUS_ERROR_TIMEOUT
                Return "HOYABUS_ERROR_TIMEOUT"
            Case Hoyailink2API.HOYABUS_ERROR_SOCKET_READ
                Return "HOYABUS_ERROR_SOCKET_READ"
            Case Hoyailink2API.HOYABUS_ERROR_SOAP_NOTCONFIGURED
                Return "HOYABUS_ERROR_SOAP_NOTCONFIGURED"
            Case Hoyailink2API.HOYABUS_ERROR_SOAP_NOTAVAILABLE
                Return "HOYABUS_ERROR_SOAP_NOTAVAILABLE"
            Case Hoyailink2API.HOYABUS_ERROR_SOAP_COMMUNICATION
                Return "HOYABUS_ERROR_SOAP_COMMUNICATION"
            Case Hoyailink2API.HOYABUS_ERROR_SOAP_RESPONSE
                Return "HOYABUS_ERROR_SOAP_RESPONSE"
            Case Hoyailink2API.HOYABUS_ERROR_NOT_IMPLEMENTED
                Return "HOYABUS_ERROR_NOT_IMPLEMENTED"
            ' Unlisted codes still give a string: X08 pads to eight upper-case hex digits, so a
            ' value of 255 gives HOYABUS_ERROR_? (0x000000FF).
            Case Else
                Return String.Format("HOYABUS_ERROR_? (0x{0:X08})", ErrorId)
        End Select
    End Function

    ''' <summary>
    ''' Same kind of lookup for application codes; unlike KNOWN_APPLICATIONS it also names
    ''' APPID_NONE, and an unknown code such as 4096 comes back as APPID_? (0x00001000).
    ''' </summary>
    Public Shared Function getApplicationConstantName(ApplicationId As UInt32) As String
        Select Case ApplicationId
            Case Hoyailink2API.APPID_NONE
                Return "APPID_NONE"
            Case Hoyailink2API.APPID_HVCC_CENTERCENTER
                Return "APPID_HVCC_CENTERCENTER"
            Case Hoyailink2API.APPID_HVCC_MATERAILCONS
                Return "APPID_HVCC_MATERAILCONS"
            Case Hoyailink2API.APPID_OBNOVIK_PRICELIST
                Return "APPID_OBNOVIK_PRICELIST"
            Case Hoyailink2API.APPID_HVCC_INDOOR_CONS
                Return "APPID_HVCC_INDOOR_CONS"
            Case Hoyailink2API.APPID_HVCC_VISION_CONS
                Return "APPID_HVCC_VISION_CONS"
            Case Hoyailink2API.APPID_VISUREAL
                Return "APPID_VISUREAL"
            Case Hoyailink2API.APPID_HVCC_CONDPRICE_VIEW
                Return "APPID_HVCC_CONDPRICE_VIEW"
            Case Hoyailink2API.APPID_HVCC_CONDPRICE_EDIT
                Return "APPID_HVCC_CONDPRICE_EDIT"
            Case Hoyailink2API.APPID_MYIDENT_APP
                Return "APPID_MYIDENT_APP"
            Case Hoyailink2API.APPID_OBNOVIK_HOYALOG
                Return "APPID_OBNOVIK_HOYALOG"
            Case Hoyailink2API.APPID_MYIDENT_SETTINGS
                Return "APPID_MYIDENT_SETTINGS"
            Case Hoyailink2API.APPID_MYIDENT_OFFLINEINSTALL
                Return "APPID_MYIDENT_OFFLINEINSTALL"
            Case Hoyailink2API.APPID_HVCC_CONDPRICE_OFFLINEINST
                Return "APPID_HVCC_CONDPRICE_OFFLINEINST"
            Case Hoyailink2API.APPID_PMS
                Return "APPID_PMS"
            Case Hoyailink2API.APPID_HOYAILOG
                Return "APPID_HOYAILOG"
            Case Hoyailink2API.APPID_HOYALOAD
                Return "APPID_HOYALOAD"
            Case Hoyailink2API.APPID_REFRACTION
                Return "APPID_REFRACTION"
            Case Hoyailink2API.APPID_LAB_MANAGEMENT
                Return "APPID_LAB_MANAGEMENT"
            Case Else
                Return String.Format("APPID_? (0x{0:X08})", ApplicationId)
        End Select
    End Function

    ''' <summary>
    ''' Gives a readable label for the same set of codes that getApplicationConstantName names, so
    ''' the two methods need to gain cases together. The fallback is Unknown, a space, then the
    ''' eight-digit hex value: 26 gives Unknown (0x0000001A).
    ''' </summary>
    Public Shared Function getApplicationDisplayName(ApplicationId As UInt32) As String
        Select Case ApplicationId
            Case Hoyailink2API.APPID_NONE
                Return "None"
            Case Hoyailink2API.APPID_HVCC_CENTERCENTER
                Return "Obnovik Vision Care Center Master"
            Case Hoyailink2API.APPID_HVCC_MATERAILCONS
                Return "Material Consultant"
            Case Hoyailink2API.APPID_OBNOVIK_PRICELIST
                Return "Price Consultant"
            Case Hoyailink2API.APPID_HVCC_INDOOR_CONS
                Return "Indoor Consultant"
            Case Hoyailink2API.APPID_HVCC_VISION_CONS
                Return "Vision Consultant"
            Case Hoyailink2API.APPID_VISUREAL
                Return "visuReal"
            Case Hoyailink2API.APPID_HVCC_CONDPRICE_VIEW
                Return "OBNOVIK Condensed Pricelist (view)"
            Case Hoyailink2API.APPID_HVCC_CONDPRICE_EDIT
                Return "OBNOVIK Condensed Pricelist (edit)"
            Case Hoyailink2API.APPID_MYIDENT_APP
                Return "MyStyle iDentifier"
            Case Hoyailink2API.APPID_OBNOVIK_HOYALOG
                Return "HOYALOG"
            Case Hoyailink2API.APPID_MYIDENT_SETTINGS
                Return "MyStyle iDentifier Configuration"
            Case Hoyailink2API.APPID_MYIDENT_OFFLINEINSTALL
                Return "MyStyle iDentifier Offlineinstaller"
            Case Hoyailink2API.APPID_HVCC_CONDPRICE_OFFLINEINST
                Return "OBNOVIK Condensed Pricelist Offlineinstaller"
            Case Hoyailink2API.APPID_PMS
                Return "PMS"
            Case Hoyailink2API.APPID_HOYAILOG
                Return "HoyaiLog"
            Case Hoyailink2API.APPID_HOYALOAD
                Return "Hoyaload"
            Case Hoyailink2API.APPID_REFRACTION
                Return "Refraction System"
            Case Hoyailink2API.APPID_LAB_MANAGEMENT
                Return "Lab Management System"
            Case Else
                Return String.Format("Unknown (0x{0:X08})", ApplicationId)
        End Select
    End Function

    ''' <summary>
    ''' Names a file-format code after the constant it equals; the cases match KNOWN_FILEFORMATS,
    ''' and any other value uses the same eight-digit hex fallback as the other lookups.
    ''' </summary>
    Public Shared Function getFileFormatConstantName(FileFormat As UInt32) As String
        Select Case FileFormat
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_BINARY
                Return "OBNOVIK_FILE_FORMAT_BINARY"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_EDIFACT
                Return "OBNOVIK_FILE_FORMAT_EDIFACT"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_HOYAXML
                Return "OBNOVIK_FILE_FORMAT_HOYAXML"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_JPEG
                Return "OBNOVIK_FILE_FORMAT_JPEG"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_GIF
                Return "OBNOVIK_FILE_FORMAT_GIF"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_OMA
                Return "OBNOVIK_FILE_FORMAT_OMA"
            Case Else
                Return String.Format("OBNOVIK_FILE_FORMAT_? (0x{0:X08})", FileFormat)
        End Select
    End Function

    ''' <summary>
    ''' Short label per file format. Its fallback has no space before the parenthesis, as in
    ''' Unknown(0x0000001A), which differs from the application display fallback.
    ''' </summary>
    Public Shared Function getFileFormatDisplayName(FileFormat As UInt32) As String
        Select Case FileFormat
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_BINARY
                Return "Binary"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_EDIFACT
                Return "Edifact"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_HOYAXML
                Return "ObnovikXML"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_JPEG
                Return "JPEG"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_GIF
                Return "GIF"
            Case Hoyailink2API.OBNOVIK_FILE_FORMAT_OMA
                Return "OMA"
            Case Else
                Return String.Format("Unknown(0x{0:X08})", FileFormat)
        End Select
    End Function

    ''' <summary>
    ''' Maps the three stock-availability results, STOCKAVAILABILITY_ERROR among them, to their
    ''' names; any other UInt32 uses the eight-digit hex fallback.
    ''' </summary>
    Public Shared Function getStockAvailabilitConstantName(value As UInt32) As String
        Select Case value
            Case Hoyailink2API.STOCKAVAILABILITY_ERROR
                Return "STOCKAVAILABILITY_ERROR"
            Case Hoyailink2API.STOCKAVAILABILITY_ONSTOCK
                Return "STOCKAVAILABILITY_ONSTOCK"
            Case Hoyailink2API.STOCKAVAILABILITY_NOTONSTOCK
                Return "STOCKAVAILABILITY_NOTONSTOCK"
            Case Else
                Return String.Format("STOCKAVAILABILITY_? (0x{0:X08})", value)
        End Select
    End Function

    ''' <summary>
    ''' Takes a Byte, so the fallback uses two hex digits, e.g. 7 gives "OBNOVIK_TT_ORDERTYPE_?
    ''' (0x07)".
    ''' </summary>
    Public Shared Function getTrackAndTraceOrderTypeConstantName(value As Byte) As String
        ' Only the UNDEF, STOCK and RX order types are named; every other byte value reaches Case
        ' Else.
        Select Case value
            Case Hoyailink2API.OBNOVIK_TT_ORDERTYPE_UNDEF
                Return "OBNOVIK_TT_ORDERTYPE_UNDEF"
            Case Hoyailink2API.OBNOVIK_TT_ORDERTYPE_STOCK
                Return "OBNOVIK_TT_ORDERTYPE_STOCK"
            Case Hoyailink2API.OBNOVIK_TT_ORDERTYPE_RX
                Return "OBNOVIK_TT_ORDERTYPE_RX"
            Case Else
                Return String.Format("OBNOVIK_TT_ORDERTYPE_? (0x{0:X02})", value)
        End Select
    End Function

    ''' <summary>
    ''' Builds year-month-day, a space, then hours:minutes:seconds from the struct's fields. Each d
    ''' specifier zero-pads to a minimum width without cutting longer values, so a month of 3 prints
    ''' as 03, a year of 987 as 0987, and a five-digit year keeps all five digits. No range check is
    ''' made, so out-of-range fields print as they are.
    ''' </summary>
    Public Shared Function formatDate([date] As Hoyailink2API.OBNOVIK_DATETIME) As String
        Dim result As New StringBuilder()
        ' Date half: year padded to four digits, month and day to two, joined by hyphens.
        result.AppendFormat("{0:d04}-{1:d02}-{2:d02}", [date].Year, [date].Month, [date].Day)
        ' The leading space separates time from date; each time field is padded to two digits, so
        ' 5 minutes prints as 05.
        result.AppendFormat(" {0:d02}:{1:d02}:{2:d02}", [date].Hours, [date].Minutes, [date].Seconds)
        Return result.ToString()
    End Function

End Class
