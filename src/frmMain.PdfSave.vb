Partial Public Class frmMain

    ''' <summary>Saves DataGridView1 as the PDF file txbxOut.Text, laid out with the pdf_* settings.</summary>
    Private Sub mg_PDFSaveCMD()
        Try
            ' A fresh GridToPdf is built on each call, and every setting is copied onto it from
            ' the form's matching fields, so each export starts from the form's current values.
            With New PDFexport.GridToPdf
                .pdf_font = pdf_font : .pdf_fontSize = pdf_fontSize : .pdf_textColor = pdf_textColor
                .pdf_pageMarginLeft = pdf_pageMarginLeft : .pdf_pageMarginRight = pdf_pageMarginRight
                .pdf_pageMarginTop = pdf_pageMarginTop : .pdf_pageMarginBottom = pdf_pageMarginBottom
                .pdf_pageWidth = pdf_pageWidth : .pdf_pageHeight = pdf_pageHeight : .pdf_pageLinesCount = pdf_pageLinesCount
                .pdf_grid = pdf_grid : .pdf_gridWidth = pdf_gridWidth : .pdf_gridColor = pdf_gridColor
                .pdf_FirstRowIsHeaders = pdf_FirstRowIsHeaders : .pdf_HeadersOnEachPage = pdf_HeadersOnEachPage
                .pdf_HeadersFont = pdf_HeadersFont : .pdf_HeadersTextColor = pdf_HeadersTextColor
                .pdf_Title = pdf_Title : .pdf_TitleFont = pdf_TitleFont : .pdf_TitleFontSize = pdf_TitleFontSize : .pdf_TitleColor = pdf_TitleColor
                .pdf_Footer = pdf_Footer : .pdf_FooterFont = pdf_FooterFont : .pdf_FooterFontSize = pdf_FooterFontSize : .pdf_FooterColor = pdf_FooterColor
                .pdf_printDateTime = pdf_printDateTime : .pdf_DateTimeFont = pdf_DateTimeFont
                .pdf_DateTimeFontSize = pdf_DateTimeFontSize : .pdf_DateTimeColor = pdf_DateTimeColor
                .pdf_printPageNumber = pdf_printPageNumber : .pdf_PageNumberFont = pdf_PageNumberFont
                .pdf_PageNumberFontSize = pdf_PageNumberFontSize : .pdf_PageNumberColor = pdf_PageNumberColor
                ' The date and time format is the only setting taken from a field outside the
                ' pdf_* set, namely _DateTimeFormat.
                .pdf_Landscape = pdf_Landscape : .pdf_DateTimeFormat = _DateTimeFormat
                ' Save runs after all the assignments, so it sees every setting; the target path
                ' is passed exactly as typed in txbxOut.
                .Save(DataGridView1, txbxOut.Text)
            End With
        Catch ex As Exception
            ' Any exception from the setup or from Save is caught here and shown with a fixed
            ' note. It is not rethrown, so the caller gets no sign that the save failed.
            MessageBox.Show(ex.Message & vbLf & "File cannot be saved!", "Error")
        End Try
    End Sub

End Class
