' Handlers for the settings pane that copy each control's value into a matching form field (the
' pdf_* values and the font-name strings) whenever the control changes. The colour handlers share
' ColorDialog1 and update a hex text box, a swatch panel and a colour field together. The font
' combo boxes turn the chosen text into a pdfFont member, either through a fixed Select Case or
' through Enum.Parse. The defaults button deletes the stored settings, then calls LoadPdfVars and
' then ShowPdfSettings, in that order. Almost every handler swallows its exceptions, so input that
' cannot be converted leaves the field at its earlier value.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Events___________________________________________________________________________________
    Private Sub ButtonD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonD.Click, pnlDateTimeFClr.Click, txtbxDateTimeFClr.Click
        Try

            ' Only an OK result changes anything, so cancelling the dialog keeps the text, the
            ' swatch and the field as they were.
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Color.Name is the ARGB hex string for a colour that has no name, so an opaque
                ' "ff0080c0" is shown as "0080c0". A translucent "800080c0" keeps all eight
                ' digits, and a named colour such as "Red" is shown whole, because "Re" is not
                ' "ff".
                Me.txtbxDateTimeFClr.Text = IIf(Mid(ColorDialog1.Color.Name, 1, 2) = "ff",
                                      Mid(ColorDialog1.Color.Name, 3), ColorDialog1.Color.Name)

                ' The swatch and the field take the Color object itself rather than the text, so
                ' the trimmed display string never affects the colour used.
                Me.pnlDateTimeFClr.BackColor = ColorDialog1.Color
                Me.pdf_DateTimeColor = ColorDialog1.Color
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The button, the swatch and the text box are all wired here, so clicking any of the three
    ''' opens the dialog; the steps are the same as for the date/time colour.
    ''' </summary>
    Private Sub ButtonP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonP.Click, pnlPageNumbersFClr.Click, txtbxPageNumbersFClr.Click
        Try

            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                Me.txtbxPageNumbersFClr.Text = IIf(Mid(ColorDialog1.Color.Name, 1, 2) = "ff",
                                      Mid(ColorDialog1.Color.Name, 3), ColorDialog1.Color.Name)

                Me.pnlPageNumbersFClr.BackColor = ColorDialog1.Color
                Me.pdf_PageNumberColor = ColorDialog1.Color
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when code sets Checked, so the field follows the box both for user
    ''' clicks and for values loaded into it.
    ''' </summary>
    Private Sub chbHeadersOnEachPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbHeadersOnEachPage.CheckedChanged
        Try
            Me.pdf_HeadersOnEachPage = Me.chbHeadersOnEachPage.Checked
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The field simply mirrors the box; unchecking it turns the date/time setting off straight
    ''' away.
    ''' </summary>
    Private Sub chbDateTimeOnEachPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbDateTimeOnEachPage.CheckedChanged
        Try
            Me.pdf_printDateTime = Me.chbDateTimeOnEachPage.Checked
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same mirroring as the two boxes above, here for the page-number setting.
    ''' </summary>
    Private Sub chbPageNumbersOnEachPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbPageNumbersOnEachPage.CheckedChanged
        Try
            Me.pdf_printPageNumber = Me.chbPageNumbersOnEachPage.Checked
        Catch ex As Exception

        End Try

    End Sub

#Region "Formatting Values Tab"

    ''' <summary>
    ''' ValueChanged fires for values set from code as well as for user edits, so loading settings
    ''' into the control also refreshes the field.
    ''' </summary>
    Private Sub nudTop_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudTop.ValueChanged
        Try
            ' Value, as the box's text changes only after ValueChanged. CInt rounds half to even,
            ' so 2.5 gives 2 and 3.5 gives 4.
            Me.pdf_pageMarginTop = CInt(Me.nudTop.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same conversion and rounding as the top margin.
    ''' </summary>
    Private Sub nudBottom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudBottom.ValueChanged
        Try
            Me.pdf_pageMarginBottom = CInt(Me.nudBottom.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same conversion and rounding as the top margin.
    ''' </summary>
    Private Sub nudLeft_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudLeft.ValueChanged
        Try
            Me.pdf_pageMarginLeft = CInt(Me.nudLeft.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same conversion and rounding as the top margin.
    ''' </summary>
    Private Sub nudRight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudRight.ValueChanged
        Try
            Me.pdf_pageMarginRight = CInt(Me.nudRight.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Convert.ToInt32 on a Decimal also rounds half to even, like CInt, so 10.5 becomes 10 and
    ''' 11.5 becomes 12.
    ''' </summary>
    Private Sub nudFontSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudFontSize.ValueChanged
        Try
            Me.pdf_fontSize = Convert.ToInt32(Me.nudFontSize.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rounding as the body font size.
    ''' </summary>
    Private Sub nudTitleFontSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudTitleFontSize.ValueChanged
        Try
            Me.pdf_TitleFontSize = Convert.ToInt32(Me.nudTitleFontSize.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rounding as the body font size.
    ''' </summary>
    Private Sub nudFooterFontSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudFooterFontSize.ValueChanged
        Try
            Me.pdf_FooterFontSize = Convert.ToInt32(Me.nudFooterFontSize.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rounding as the body font size.
    ''' </summary>
    Private Sub nudDateTimeFontSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudDateTimeFontSize.ValueChanged
        Try
            Me.pdf_DateTimeFontSize = Convert.ToInt32(Me.nudDateTimeFontSize.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rounding as the body font size.
    ''' </summary>
    Private Sub nudPageNumbersFontSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPageNumbersFontSize.ValueChanged
        Try
            Me.pdf_PageNumberFontSize = Convert.ToInt32(Me.nudPageNumbersFontSize.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the grid check box into the field on every toggle.
    ''' </summary>
    Private Sub chbGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbGrid.CheckedChanged
        Try
            Me.pdf_grid = Me.chbGrid.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CDbl parses the text with the current culture. An empty box or a partial entry that is not a
    ''' number throws, and the catch leaves the previous width, so the field holds the last text
    ''' that parsed.
    ''' </summary>
    Private Sub ntbxGridWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbxGridWidth.TextChanged
        Try
            Me.pdf_gridWidth = CDbl(Me.ntbxGridWidth.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The Text property of a text box gives "" rather than Nothing, so clearing the box stores an
    ''' empty title.
    ''' </summary>
    Private Sub tbxTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbxTitle.TextChanged
        Try
            Me.pdf_Title = Me.tbxTitle.Text
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as the title: an empty box stores an empty footer.
    ''' </summary>
    Private Sub tbxFooter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbxFooter.TextChanged
        Try
            Me.pdf_Footer = Me.tbxFooter.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CInt on text parses it as a number and then rounds half to even, so "595.5" becomes 596.
    ''' Empty text, text that is not a number, or text outside the Integer range throws, and the
    ''' width keeps its earlier value.
    ''' </summary>
    Private Sub ntbxPageWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbxPageWidth.TextChanged
        Try
            Me.pdf_pageWidth = CInt(Me.ntbxPageWidth.Text)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same parsing and rounding as the page width.
    ''' </summary>
    Private Sub ntbxPageHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbxPageHeight.TextChanged
        Try
            Me.pdf_pageHeight = CInt(Me.ntbxPageHeight.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the landscape box into the field.
    ''' </summary>
    Private Sub chbLandscape_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbLandscape.CheckedChanged
        Try
            Me.pdf_Landscape = Me.chbLandscape.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the open-PDF box into the field.
    ''' </summary>
    Private Sub chbOpenPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbOpenPDF.CheckedChanged
        Try
            Me.pdf_OpenPDF = Me.chbOpenPDF.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This handler runs for changes made from code too, so a value loaded into the combo box also
    ''' refreshes the field.
    ''' </summary>
    Private Sub cbxFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFontName.SelectedIndexChanged
        Try
            ' When the selection is cleared, SelectedItem is Nothing, ToString throws, and the
            ' catch leaves both fields unchanged.
            Me.fontName = cbxFontName.SelectedItem.ToString()
            ' The comparison is exact, case and hyphens included. A name that matches no Case
            ' still updates fontName but leaves pdf_font at its earlier value, so the two can then
            ' differ.
            Select Case Me.fontName
                Case "Courier"
                    Me.pdf_font = pdfFont.Courier
                Case "Courier-Bold"
                    Me.pdf_font = pdfFont.Courier_Bold
                Case "Courier-BoldOblique"
                    Me.pdf_font = pdfFont.Courier_BoldOblique
                Case "Courier-Oblique"
                    Me.pdf_font = pdfFont.Courier_Oblique
                Case "Helvetica"
                    Me.pdf_font = pdfFont.Helvetica
                Case "Helvetica-Bold"
                    Me.pdf_font = pdfFont.Helvetica_Bold
                Case "Helvetica-BoldOblique"
                    Me.pdf_font = pdfFont.Helvetica_BoldOblique
                Case "Helvetica-Oblique"
                    Me.pdf_font = pdfFont.Helvetica_Oblique
                Case "Symbol"
                    Me.pdf_font = pdfFont.Symbol
                Case "Times-Bold"
                    Me.pdf_font = pdfFont.Times_Bold
                Case "Times-BoldItalic"
                    Me.pdf_font = pdfFont.Times_BoldItalic
                Case "Times-Italic"
                    Me.pdf_font = pdfFont.Times_Italic
                Case "Times-Roman"
                    Me.pdf_font = pdfFont.Times_Roman
                Case "ZapfDingbats"
                    Me.pdf_font = pdfFont.ZapfDingbats
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same name-to-pdfFont mapping as the body font, stored in the headers fields.
    ''' </summary>
    Private Sub cbxHeadersFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxHeadersFontName.SelectedIndexChanged
        Try
            Me.HeadersFontName = cbxHeadersFontName.SelectedItem.ToString()
            Select Case Me.HeadersFontName
                Case "Courier"
                    Me.pdf_HeadersFont = pdfFont.Courier
                Case "Courier-Bold"
                    Me.pdf_HeadersFont = pdfFont.Courier_Bold
                Case "Courier-BoldOblique"
                    Me.pdf_HeadersFont = pdfFont.Courier_BoldOblique
                Case "Courier-Oblique"
                    Me.pdf_HeadersFont = pdfFont.Courier_Oblique
                Case "Helvetica"
                    Me.pdf_HeadersFont = pdfFont.Helvetica
                Case "Helvetica-Bold"
                    Me.pdf_HeadersFont = pdfFont.Helvetica_Bold
                Case "Helvetica-BoldOblique"
                    Me.pdf_HeadersFont = pdfFont.Helvetica_BoldOblique
                Case "Helvetica-Oblique"
                    Me.pdf_HeadersFont = pdfFont.Helvetica_Oblique
                Case "Symbol"
                    Me.pdf_HeadersFont = pdfFont.Symbol
                Case "Times-Bold"
                    Me.pdf_HeadersFont = pdfFont.Times_Bold
                Case "Times-BoldItalic"
                    Me.pdf_HeadersFont = pdfFont.Times_BoldItalic
                Case "Times-Italic"
                    Me.pdf_HeadersFont = pdfFont.Times_Italic
                Case "Times-Roman"
                    Me.pdf_HeadersFont = pdfFont.Times_Roman
                Case "ZapfDingbats"
                    Me.pdf_HeadersFont = pdfFont.ZapfDingbats
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same mapping as the body font, stored in the title fields.
    ''' </summary>
    Private Sub cbxTitleFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTitleFontName.SelectedIndexChanged
        Try
            Me.TitleFontName = cbxTitleFontName.SelectedItem.ToString()
            Select Case Me.TitleFontName
                Case "Courier"
                    Me.pdf_TitleFont = pdfFont.Courier
                Case "Courier-Bold"
                    Me.pdf_TitleFont = pdfFont.Courier_Bold
                Case "Courier-BoldOblique"
                    Me.pdf_TitleFont = pdfFont.Courier_BoldOblique
                Case "Courier-Oblique"
                    Me.pdf_TitleFont = pdfFont.Courier_Oblique
                Case "Helvetica"
                    Me.pdf_TitleFont = pdfFont.Helvetica
                Case "Helvetica-Bold"
                    Me.pdf_TitleFont = pdfFont.Helvetica_Bold
                Case "Helvetica-BoldOblique"
                    Me.pdf_TitleFont = pdfFont.Helvetica_BoldOblique
                Case "Helvetica-Oblique"
                    Me.pdf_TitleFont = pdfFont.Helvetica_Oblique
                Case "Symbol"
                    Me.pdf_TitleFont = pdfFont.Symbol
                Case "Times-Bold"
                    Me.pdf_TitleFont = pdfFont.Times_Bold
                Case "Times-BoldItalic"
                    Me.pdf_TitleFont = pdfFont.Times_BoldItalic
                Case "Times-Italic"
                    Me.pdf_TitleFont = pdfFont.Times_Italic
                Case "Times-Roman"
                    Me.pdf_TitleFont = pdfFont.Times_Roman
                Case "ZapfDingbats"
                    Me.pdf_TitleFont = pdfFont.ZapfDingbats
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same mapping as the body font, stored in the footer fields.
    ''' </summary>
    Private Sub cbxFooterFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFooterFontName.SelectedIndexChanged
        Try
            Me.FooterFontName = cbxFooterFontName.SelectedItem.ToString()
            Select Case Me.FooterFontName
                Case "Courier"
                    Me.pdf_FooterFont = pdfFont.Courier
                Case "Courier-Bold"
                    Me.pdf_FooterFont = pdfFont.Courier_Bold
                Case "Courier-BoldOblique"
                    Me.pdf_FooterFont = pdfFont.Courier_BoldOblique
                Case "Courier-Oblique"
                    Me.pdf_FooterFont = pdfFont.Courier_Oblique
                Case "Helvetica"
                    Me.pdf_FooterFont = pdfFont.Helvetica
                Case "Helvetica-Bold"
                    Me.pdf_FooterFont = pdfFont.Helvetica_Bold
                Case "Helvetica-BoldOblique"
                    Me.pdf_FooterFont = pdfFont.Helvetica_BoldOblique
                Case "Helvetica-Oblique"
                    Me.pdf_FooterFont = pdfFont.Helvetica_Oblique
                Case "Symbol"
                    Me.pdf_FooterFont = pdfFont.Symbol
                Case "Times-Bold"
                    Me.pdf_FooterFont = pdfFont.Times_Bold
                Case "Times-BoldItalic"
                    Me.pdf_FooterFont = pdfFont.Times_BoldItalic
                Case "Times-Italic"
                    Me.pdf_FooterFont = pdfFont.Times_Italic
                Case "Times-Roman"
                    Me.pdf_FooterFont = pdfFont.Times_Roman
                Case "ZapfDingbats"
                    Me.pdf_FooterFont = pdfFont.ZapfDingbats
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>Defaults: forgets the stored PDF settings, so LoadPdfVars takes its first-run values again, and shows them.</summary>
    Private Sub btnPDFdefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDFdefault.Click
        ' The keys are deleted one at a time, each in its own Try. DeleteSetting raises an error
        ' for a key that was never saved, and that error must not stop the keys after it from
        ' being removed.
        For Each sKey As String In New String() {"fontName", "pdf_fontSize", "pdf_textColor", "pdf_pageMarginLeft", "pdf_pageMarginRight", _
                "pdf_pageMarginTop", "pdf_pageMarginBottom", "pdf_pageWidth", "pdf_pageHeight", "pdf_pageLinesCount", "pdf_grid", _
                "pdf_gridWidth", "pdf_gridColor", "pdf_FirstRowIsHeaders", "pdf_HeadersOnEachPage", "HeadersFontName", _
                "pdf_HeadersTextColor", "pdf_Title", "TitleFontName", "pdf_TitleFontSize", "pdf_TitleColor", "pdf_Footer", _
                "FooterFontName", "pdf_FooterFontSize", "pdf_FooterColor", "pdf_printDateTime", "DateTimeFontName", _
                "pdf_DateTimeFontSize", "pdf_DateTimeColor", "pdf_printPageNumber", "PageNumberFontName", _
                "pdf_PageNumberFontSize", "pdf_PageNumberColor", "pdf_Landscape", "pdf_OpenPDF"}
            Try
                DeleteSetting("PDFConverter", "Options", sKey)
            Catch ex As Exception
            End Try
        Next
        ' The values are reloaded before they are shown. Calling ShowPdfSettings first would put
        ' the old field values back into the controls.
        LoadPdfVars()
        ShowPdfSettings()
    End Sub

    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click, btnSettingsHide.Click
        ' Only the show button makes the pane visible; a click from any other wired sender, here
        ' btnSettingsHide, hides it.
        pnlSettings.Visible = (sender Is btnSettings)
        ' The window is laid out again, so the grid takes the tab's height and a shown pane its scroll range.
        frmMain_Resize(sender, e)
        ' The layout pass runs only for a visible pane, after the resize has given it its new
        ' size.
        If pnlSettings.Visible Then pnlSettings.PerformLayout()
    End Sub

    Private Sub cbxDateTimeFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDateTimeFontName.SelectedIndexChanged
        Try
            Me.DateTimeFontName = cbxDateTimeFontName.SelectedItem.ToString()
            ' Replacing each hyphen turns "Times-BoldItalic" into "Times_BoldItalic", which
            ' matches the pdfFont member name. The parse is case-sensitive, and a name that
            ' matches nothing throws, leaving pdf_DateTimeFont unchanged even though
            ' DateTimeFontName already holds the new text. Unlike the Select Case lists, this way
            ' reaches any pdfFont member whose name matches the text.
            Me.pdf_DateTimeFont = CType([Enum].Parse(GetType(pdfFont), Me.DateTimeFontName.Replace("-", "_")), pdfFont)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cbxPageNumbersFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPageNumbersFontName.SelectedIndexChanged
        Try
            Me.PageNumberFontName = cbxPageNumbersFontName.SelectedItem.ToString()
            ' Same hyphen-to-underscore parse as the date/time font; a failed parse leaves
            ' pdf_PageNumberFont at its earlier value.
            Me.pdf_PageNumberFont = CType([Enum].Parse(GetType(pdfFont), Me.PageNumberFontName.Replace("-", "_")), pdfFont)
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
