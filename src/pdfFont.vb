''' <summary>The 14 standard PDF base fonts, as the PDF settings name them ("-" written "_").</summary>
Public Enum pdfFont
    Courier
    Courier_Bold
    Courier_BoldOblique
    Courier_Oblique
    Helvetica
    Helvetica_Bold
    Helvetica_BoldOblique
    Helvetica_Oblique
    Symbol
    Times_Bold
    Times_BoldItalic
    Times_Italic
    Times_Roman
    ZapfDingbats
End Enum
