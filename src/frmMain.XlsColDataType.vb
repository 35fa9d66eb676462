' Maps a column's type name, given as text, to a small integer category code from 0 to 9 through
' one case-insensitive lookup on the main form. Any name that is not listed falls back to 4, which
' is also the code given to empty, variant and object-like types.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Workaround for Data Type "
    ''' <summary>
    ''' Reads and changes no state, so it can be called in any order and as often as needed; the
    ''' result depends only on the text passed in.
    ''' </summary>
    Function XlsColDataType(ByVal ColType As String) As Integer

        ' The default of 4 is set before the Select, so the result is 4 even when no branch
        ' assigns. Case Else gives the same 4, so both routes agree.
        XlsColDataType = 4
        ' UCase makes matching case-insensitive, so "adInteger" becomes "ADINTEGER" and returns 3.
        ' Spaces are not trimmed, so " DATE" matches nothing and returns 4.
        Select Case UCase(ColType)
            ' Code 0 groups the long variable-length text types, which are kept apart from the
            ' ordinary string types under code 1.
            Case "WLONGVARCHAR" : XlsColDataType = 0
            Case "LONGVARCHAR" : XlsColDataType = 0
            Case "ADLONGVARCHAR" : XlsColDataType = 0
            Case "ADLONGVARWCHAR" : XlsColDataType = 0
            Case "STRING" : XlsColDataType = 1
            Case "CHAR" : XlsColDataType = 1
            Case "WVARCHAR" : XlsColDataType = 1
            Case "WSTR" : XlsColDataType = 1
            Case "STR" : XlsColDataType = 1
            Case "BSTR" : XlsColDataType = 1
            Case "ADBSTR" : XlsColDataType = 1
            Case "ADCHAPTER" : XlsColDataType = 1
            Case "ADCHAR" : XlsColDataType = 1
            Case "ADVARWCHAR" : XlsColDataType = 1
            Case "ADWCHAR" : XlsColDataType = 1
            Case "ADVARCHAR" : XlsColDataType = 1
            ' Code 2 is for date types only; the time, timestamp and file-time kinds go to 8
            ' instead.
            Case "DATETIME" : XlsColDataType = 2
            Case "DATE" : XlsColDataType = 2
            Case "DBDATE" : XlsColDataType = 2
            Case "ADDATE" : XlsColDataType = 2
            Case "ADDBDATE" : XlsColDataType = 2
            ' CY alone returns 9, while ADCURRENCY returns 3 with the numeric types, so the two
            ' currency names land in different categories.
            Case "CY" : XlsColDataType = 9
            ' Code 3 covers signed and unsigned integers, floating-point and decimal types.
            Case "I2" : XlsColDataType = 3
            Case "I4" : XlsColDataType = 3
            Case "I8" : XlsColDataType = 3
            Case "NUMERIC" : XlsColDataType = 3
            Case "R4" : XlsColDataType = 3
            Case "R8" : XlsColDataType = 3
            Case "DOUBLE" : XlsColDataType = 3
            Case "SINGLE" : XlsColDataType = 3
            Case "UI2" : XlsColDataType = 3
            Case "INT16" : XlsColDataType = 3
            Case "INT32" : XlsColDataType = 3
            Case "INT64" : XlsColDataType = 3
            Case "UI4" : XlsColDataType = 3
            Case "UI8" : XlsColDataType = 3
            Case "DECIMAL" : XlsColDataType = 3
            Case "ADBIGINT" : XlsColDataType = 3
            Case "ADCURRENCY" : XlsColDataType = 3
            Case "ADDECIMAL" : XlsColDataType = 3
            Case "ADDOUBLE" : XlsColDataType = 3
            Case "ADINTEGER" : XlsColDataType = 3
            Case "ADVARNUMERIC" : XlsColDataType = 3
            Case "ADSINGLE" : XlsColDataType = 3
            Case "ADSMALLINT" : XlsColDataType = 3
            Case "ADNUMERIC" : XlsColDataType = 3
            Case "ADUNSIGNEDBIGINT" : XlsColDataType = 3
            Case "ADUNSIGNEDINT" : XlsColDataType = 3
            Case "ADUNSIGNEDSMALLINT" : XlsColDataType = 3
            Case "ADUNSIGNEDTINYINT" : XlsColDataType = 3
            Case "ADTINYINT" : XlsColDataType = 3
            ' These names return the same 4 as the fallback.
            Case "EMPTY" : XlsColDataType = 4
            Case "ERROR" : XlsColDataType = 4
            Case "HCHAPTER" : XlsColDataType = 4
            Case "IDISPATCH" : XlsColDataType = 4
            Case "IUNKNOWN" : XlsColDataType = 4
            Case "NULL" : XlsColDataType = 4
            Case "PROPVARIANT" : XlsColDataType = 4
            Case "UDT" : XlsColDataType = 4
            Case "VARIANT" : XlsColDataType = 4
            Case "VARNUMERIC" : XlsColDataType = 4
            Case "ADARRAY" : XlsColDataType = 4
            Case "ADEMPTY" : XlsColDataType = 4
            Case "ADIUNKNOWN" : XlsColDataType = 4
            Case "ADIDISPATCH" : XlsColDataType = 4
            Case "ADPROPVARIANT" : XlsColDataType = 4
            Case "ADUSERDEFINED" : XlsColDataType = 4
            Case "ADVARIANT" : XlsColDataType = 4
            Case "BOOLEAN" : XlsColDataType = 5
            Case "BOOL" : XlsColDataType = 5
            Case "ADBOOLEAN" : XlsColDataType = 5
            ' Code 6 groups single-byte and binary types, including the signed I1.
            Case "BYTE" : XlsColDataType = 6
            Case "BYTES" : XlsColDataType = 6
            Case "I1" : XlsColDataType = 6
            Case "UI1" : XlsColDataType = 6
            Case "ADBINARY" : XlsColDataType = 6
            Case "ADLONGVARBINARY" : XlsColDataType = 6
            Case "ADVARBINARY" : XlsColDataType = 6
            ' ADERROR returns 7 with the GUID types, but ERROR returns 4.
            Case "GUID" : XlsColDataType = 7
            Case "ADERROR" : XlsColDataType = 7
            Case "ADGUID" : XlsColDataType = 7
            Case "DBTIME" : XlsColDataType = 8
            Case "DBTIMESTAMP" : XlsColDataType = 8
            Case "FILETIME" : XlsColDataType = 8
            Case "ADDBTIME" : XlsColDataType = 8
            Case "ADDBTIMESTAMP" : XlsColDataType = 8
            Case "ADFILETIME" : XlsColDataType = 8
            Case Else : XlsColDataType = 4
        End Select

    End Function

#End Region

End Class
