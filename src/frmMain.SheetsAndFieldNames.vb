' Helpers of the main form that turn a type name into a numeric category code, a column number
' into spreadsheet letters, and any text into a restricted field name, and that read sheet names
' straight from a workbook file's bytes. SheetsList reads strFileName and glngDatabase, fills
' SheetNames and returns how many names it kept, so the file name must be set before it is called.
' The other functions keep no state and can be called in any order.
Option Explicit On

Imports Microsoft.Office.Interop

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps a type name to a category code from 0 to 9, ignoring case because of UCase. Names with
    ''' and without the "AD" prefix fall into the same groups, and any name not listed gets 4, the
    ''' same as the variant-like names.
    ''' </summary>
    Shared Function ColumnDataType(ByVal ColType As String) As Integer
        Dim ifRet As Integer = 4

        Select Case UCase(ColType)
            Case "WLONGVARCHAR" : ifRet = 0
            Case "LONGVARCHAR" : ifRet = 0
            Case "ADLONGVARCHAR" : ifRet = 0
            Case "ADLONGVARWCHAR" : ifRet = 0
            Case "STRING" : ifRet = 1
            Case "CHAR" : ifRet = 1
            Case "WVARCHAR" : ifRet = 1
            Case "WSTR" : ifRet = 1
            Case "STR" : ifRet = 1
            Case "BSTR" : ifRet = 1
            Case "ADBSTR" : ifRet = 1
            Case "ADCHAPTER" : ifRet = 1
            Case "ADCHAR" : ifRet = 1
            Case "ADVARWCHAR" : ifRet = 1
            Case "ADWCHAR" : ifRet = 1
            Case "ADVARCHAR" : ifRet = 1
            Case "DATETIME" : ifRet = 2
            Case "DATE" : ifRet = 2
            Case "DBDATE" : ifRet = 2
            Case "ADDATE" : ifRet = 2
            Case "ADDBDATE" : ifRet = 2

            ' CY alone yields 9, while ADCURRENCY is grouped with the numeric types under 3.
            Case "CY" : ifRet = 9
            Case "I2" : ifRet = 3
            Case "I4" : ifRet = 3
            Case "I8" : ifRet = 3
            Case "NUMERIC" : ifRet = 3
            Case "R4" : ifRet = 3
            Case "R8" : ifRet = 3
            Case "DOUBLE" : ifRet = 3
            Case "SINGLE" : ifRet = 3
            Case "UI2" : ifRet = 3
            Case "INT16" : ifRet = 3
            Case "INT32" : ifRet = 3
            Case "INT64" : ifRet = 3
            Case "UI4" : ifRet = 3
            Case "UI8" : ifRet = 3
            Case "DECIMAL" : ifRet = 3
            Case "ADBIGINT" : ifRet = 3
            Case "ADCURRENCY" : ifRet = 3
            Case "ADDECIMAL" : ifRet = 3
            Case "ADDOUBLE" : ifRet = 3
            Case "ADINTEGER" : ifRet = 3
            Case "ADVARNUMERIC" : ifRet = 3
            Case "ADSINGLE" : ifRet = 3
            Case "ADSMALLINT" : ifRet = 3
            Case "ADNUMERIC" : ifRet = 3
            Case "ADUNSIGNEDBIGINT" : ifRet = 3
            Case "ADUNSIGNEDINT" : ifRet = 3
            Case "ADUNSIGNEDSMALLINT" : ifRet = 3
            Case "ADUNSIGNEDTINYINT" : ifRet = 3
            Case "ADTINYINT" : ifRet = 3

            Case "EMPTY" : ifRet = 4
            Case "ERROR" : ifRet = 4
            Case "HCHAPTER" : ifRet = 4
            Case "IDISPATCH" : ifRet = 4
            Case "IUNKNOWN" : ifRet = 4
            Case "NULL" : ifRet = 4
            Case "PROPVARIANT" : ifRet = 4
            Case "UDT" : ifRet = 4
            Case "VARIANT" : ifRet = 4
            Case "VARNUMERIC" : ifRet = 4

            Case "ADARRAY" : ifRet = 4
            Case "ADEMPTY" : ifRet = 4
            Case "ADIUNKNOWN" : ifRet = 4
            Case "ADIDISPATCH" : ifRet = 4
            Case "ADPROPVARIANT" : ifRet = 4
            Case "ADUSERDEFINED" : ifRet = 4
            Case "ADVARIANT" : ifRet = 4
            Case "BOOLEAN" : ifRet = 5
            Case "BOOL" : ifRet = 5
            Case "ADBOOLEAN" : ifRet = 5
            Case "BYTE" : ifRet = 6
            Case "BYTES" : ifRet = 6
            Case "I1" : ifRet = 6
            Case "UI1" : ifRet = 6
            Case "ADBINARY" : ifRet = 6
            Case "ADLONGVARBINARY" : ifRet = 6
            Case "ADVARBINARY" : ifRet = 6
            Case "GUID" : ifRet = 7
            Case "ADERROR" : ifRet = 7
            Case "ADGUID" : ifRet = 7
            Case "DBTIME" : ifRet = 8
            Case "DBTIMESTAMP" : ifRet = 8
            Case "FILETIME" : ifRet = 8
            Case "ADDBTIME" : ifRet = 8
            Case "ADDBTIMESTAMP" : ifRet = 8
            Case "ADFILETIME" : ifRet = 8
            Case Else : ifRet = 4
        End Select

        Return ifRet

    End Function

    ''' <summary>
    ''' Builds spreadsheet column letters from a 1-based number, with one letter for 1–26 and two
    ''' letters above that, up to 702 ("ZZ").
    ''' </summary>
    Function CellColName(ByVal ColNum As Integer) As String
        Dim ifCol As Integer = Int((ColNum - ColNum Mod 26) / 26)
        Dim ifTemp As Integer
        ' A remainder of 0 means the last letter is Z, so the prefix count drops by one. For
        ' example, 52 gives ifCol 2, which becomes 1, and the result is "AZ". By contrast, 28
        ' gives remainder 2 and ifCol 1, so the result is "AB".
        ifTemp = ColNum Mod 26
        If ifTemp = 0 Then
            ifTemp = 26
            ifCol = ifCol - 1
        End If
        Return IIf(ifCol = 0, "", Chr(64 + ifCol)) + Chr(64 + ifTemp)
    End Function

    ''' <summary>
    ''' Produces a name that holds only ASCII letters, digits and underscores, at most 63 characters
    ''' long. For example, " Unit Price $" becomes "Unit_Price_".
    ''' </summary>
    Public Function RightFieldName(ByVal StrName As String) As String
        Dim ifTemp As String = ""
        Dim ifChar As String
        Dim ifCode As Integer

        ' The input is trimmed and cut to 63 characters before the scan. Each character maps to at
        ' most one output character, so the result can never be longer than the cut input.
        StrName = Mid(Trim(StrName), 1, 63)
        For datpos As Integer = 1 To Len(StrName)
            ifChar = Mid(StrName, datpos, 1)
            ' These four characters are dropped outright, while every other character outside 0-9,
            ' A-Z and a-z, including spaces, becomes "_".
            If ifChar = "$" Or ifChar = "#" Or ifChar = "." Or ifChar = "," Then
                ifChar = ""
            Else
                ifCode = Asc(ifChar)
                If Not ((ifCode >= 48 And ifCode <= 57) Or (ifCode >= 65 And ifCode <= 90) Or (ifCode >= 97 And ifCode <= 122)) Then
                    ifChar = "_"
                End If
            End If
            ifTemp = ifTemp + ifChar
        Next
        Return Mid(ifTemp, 1, 63)
    End Function


    ''' <summary>
    ''' Returns the number of sheet names stored in SheetNames. It returns 0 when glngDatabase is
    ''' not 2, when the markers are not found, or when any exception occurs, in which case the
    ''' message is shown first.
    ''' </summary>
    Function SheetsList() As Integer
        Dim ifRet As Integer
        Dim ifP As Integer
        Dim ifRec As Integer
        Dim ifData As String
        Dim ifS As Integer
        Dim ifBuf As String
        Dim ifTemp As Integer


        If glngDatabase <> 2 Then Return 0
        Try
            ifRet = 0

            ifData = Chr(11)
            For ifS = 1 To 7
                ifData = ifData + Chr(0)
            Next
            ' Builds a 20-character byte marker: an 8-character block written twice, followed by
            ' four more bytes. The sheet count sits in the character right after this marker.
            ifData = ifData + ifData + Chr(30) + Chr(16) + Chr(0) + Chr(0)

            ' The whole file is loaded into one string so that InStr can search raw bytes with a
            ' binary comparison.
            ifBuf = New String(" "c, FileLen(strFileName))

            ifRec = FreeFile()
            FileOpen(ifRec, strFileName, OpenMode.Binary)

            FileGet(ifRec, ifBuf)

            FileClose(ifRec)

            ifP = InStr(ifBuf, ifData, CompareMethod.Binary)

            If ifP = 0 Then
                ' If the full marker is absent, the code searches for its last 12 characters and
                ' steps back 8 only when the expected Chr(11) precedes the match.
                ifP = InStr(ifBuf, Mid(ifData, 9), CompareMethod.Binary)
                If ifP > 0 Then
                    If Mid(ifBuf, ifP - 8, 1) = Chr(11) Then ifP = ifP - 8
                End If
            End If

            If ifP > 0 Then
                ifData = Chr(0) + Chr(12) + Chr(16) + Chr(0) + Chr(0)
                ' ifTemp is relative to ifP, so ifTemp - 21 takes the text from just after the
                ' count byte up to the end marker.
                ifTemp = InStr(Mid(ifBuf, ifP), ifData, CompareMethod.Binary)
                If ifTemp > 0 Then
                    ifRet = Asc(Mid(ifBuf, ifP + 20, 1)) 'amount of tables
                    ifData = Mid(ifBuf, ifP + 21, ifTemp - 21)

                    For ifS = 1 To 64
                        ' Each five-byte run of a zero, a value from 1 to 64 and three zeros
                        ' becomes a single Chr(2), which later serves as the delimiter between
                        ' names.
                        ifData = Replace(ifData, Chr(0) + Chr(ifS) + Chr(0) + Chr(0) + Chr(0), Chr(2), 1, -1, CompareMethod.Binary)
                    Next
                    ' Real spaces are first changed to Chr(10) so that Trim cannot remove them
                    ' when nulls become spaces. They are restored as spaces when each name is
                    ' extracted.
                    ifData = Trim(Replace(Replace(ifData, " ", Chr(10), 1, -1, CompareMethod.Binary), Chr(0), " ", 1, -1, CompareMethod.Binary))


                    ' Text from this marker onward is discarded so that it is not split into
                    ' names.
                    ifS = InStr(ifData, Chr(5) + " D o c u m e n t S u m m a r", CompareMethod.Binary)
                    If ifS > 0 Then
                        ifData = Mid(ifData, 1, ifS - 1)
                    End If
                    ' The array is sized from the count byte, and names are then read between
                    ' successive Chr(2) delimiters. For Chr(2)+"A"+Chr(2)+"B", "A" is read first,
                    ' and the loop then continues on Chr(2)+"B".
                    ReDim SheetNames(0 To ifRet - 1)
                    ifS = 0
                    While True
                        ifP = InStr(ifData, Chr(2), CompareMethod.Binary)
                        If ifP > 0 Then
                            ifTemp = InStr(Mid(ifData, ifP + 1), Chr(2), CompareMethod.Binary)
                            If ifTemp > 0 Then
                                SheetNames(ifS) = Replace(Trim(Mid(ifData, ifP + 1, ifTemp - 1)), Chr(10), " ", 1, -1, CompareMethod.Binary)
                                ifData = Mid(ifData, ifP + ifTemp)
                            Else
                                SheetNames(ifS) = Replace(Trim(Mid(ifData, ifP + 1)), Chr(10), " ", 1, -1, CompareMethod.Binary)
                                If InStr(SheetNames(ifS), "Print_", CompareMethod.Binary) > 0 Then
                                    ifRet = ifRet - 1
                                    SheetNames(ifS) = ""
                                End If
                                Exit While
                            End If
                        Else
                            ' No delimiter means no names could be found, so the count is reported
                            ' as 0.
                            ifRet = 0
                            Exit While
                        End If

                        ' A name containing "Print_" is cleared and the count is reduced. ifS is
                        ' not advanced, so the next name overwrites that slot.
                        If InStr(SheetNames(ifS), "Print_", CompareMethod.Binary) > 0 Then
                            ifRet = ifRet - 1
                            SheetNames(ifS) = ""
                        Else
                            ifS = ifS + 1
                        End If

                    End While
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            ifRet = 0
        End Try

        Return ifRet
    End Function

End Class
