' Offers a pick list of XML, DTD, HTML, XHTML, XML Schema and XSLT snippets for insertion into the
' Text of ᣡᙂ. A click on ᢖ takes a prefix, which is the text from the last "<" on the caret's line
' up to the caret. aef then places ᙒᙂ near the caret, stores that prefix in ᙒᙂ.Tag and calls
' ShowMarkupList, which refills the items and preselects the first one that starts with the
' prefix. Return or a double-click runs InsertSelectedMarkup, which swaps the prefix for the
' chosen snippet and hides ᙒᙂ; Escape hides it and leaves the text unchanged. Both the list and
' the hover image changes run only while ᢖ.Tag equals "1".
Partial Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Read by AutoCompleteButton_MouseEnter: while it is False, moving the pointer onto ᢖ sends
    ''' focus back to ᣡᙂ.
    ''' </summary>
    Private អᙃ As Boolean

    ''' <summary>
    ''' Rebuilds the whole item list on every call, then selects the entry that matches filter and
    ''' gives ᙒᙂ focus so that MarkupList_KeyDown receives Return and Escape.
    ''' </summary>
    Private Sub ShowMarkupList(ByVal filter As String)
        With ᙒᙂ
            ' Clearing first means repeated calls never pile up duplicate entries.
            .Items.Clear()
            ' Suppresses repainting while the long run of Add calls below executes; it must stay
            ' paired with the EndUpdate after the last Add.
            .BeginUpdate()

            ' Order matters. FindString returns the first item whose start matches, ignoring case,
            ' so the sequence below decides which entry a prefix selects. For example, "<!" lands
            ' on this comment entry, "<?" on "<?PI-target ?>" and "<a" on "<a></a>".
            .Items.Add("<!-- comments -->")
            ' VB string literals have no escape sequences, so the list shows "\n", and
            ' InsertSelectedMarkup turns it into a line feed.
            .Items.Add("<![CDATA[\nany characters (including markup)\n]]>")
            .Items.Add("<![IGNORE[\nmarkup declarations\n]]>")
            .Items.Add("<![INCLUDE[\nmarkup declarations\n]]>")
            ' Each doubled quote inside these literals yields one quote character, so an entry
            ' such as the #FIXED form inserts "default_value" wrapped in real quotes.
            .Items.Add("<!ATTLIST element_name attribute_name (choice_1|choice_2) #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name attribute_type default_value>")
            .Items.Add("<!ATTLIST element_name attribute_name CDATA #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name CDATA #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name CDATA #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name (choice_1|choice_2) #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name (choice_1|choice_2) #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITIES #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITIES #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITIES #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITY #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITY #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITY #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name ID #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ID #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREF #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name IDREF #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREF #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREFS #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name IDREFS #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREFS #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKEN #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKEN #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKEN #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKENS #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKENS #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKENS #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name NOTATION (choice_1|choice_2) #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name NOTATION (choice_1|choice_2) #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name NOTATION (choice_1|choice_2) #REQUIRED>")
            ' Each entry is inserted exactly as written, including the public identifier and the
            ' DTD location string.
            .Items.Add("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Frameset//EN"" ""http://www.w3.org/TR/html4/frameset.dtd"">")
            .Items.Add("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
            .Items.Add("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN"" ""http://www.w3.org/TR/html4/strict.dtd"">")
            .Items.Add("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Frameset//EN"" ""DTD/xhtml1-frameset.dtd"">")
            .Items.Add("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Strict//EN"" ""DTD/xhtml1-strict.dtd"">")
            .Items.Add("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""DTD/xhtml1-transitional.dtd"">")
            .Items.Add("<!DOCTYPE root_element [\ninsert DTD here\n]>")
            .Items.Add("<!DOCTYPE root_element PUBLIC ""DTD_name"" ""DTD_location"">")
            .Items.Add("<!DOCTYPE root_element SYSTEM ""DTD_location"">")
            .Items.Add("<!ELEMENT name (#PCDATA)>")
            .Items.Add("<!ELEMENT name ANY>")
            .Items.Add("<!ELEMENT name EMPTY>")
            .Items.Add("<!ELEMENT parent_name (#PCDATA|child_name_1)*>")
            .Items.Add("<!ELEMENT parent_name (child_name)>")
            .Items.Add("<!ELEMENT parent_name (child_name*)>")
            .Items.Add("<!ELEMENT parent_name (child_name?)>")
            .Items.Add("<!ELEMENT parent_name (child_name_1,child_name_2,child_name_3)>")
            .Items.Add("<!ELEMENT parent_name (child_name_1|child_name_2)>")
            .Items.Add("<!ELEMENT parent_name (child_name+)>")
            .Items.Add("<!ENTITY % entity_name ""entity_value"">")
            .Items.Add("<!ENTITY % entity_name PUBLIC ""public_ID"" ""URI"">")
            .Items.Add("<!ENTITY % entity_name SYSTEM ""URI"">")
            .Items.Add("<!ENTITY entity_name ""replacement text"">")
            .Items.Add("<!ENTITY entity_name PUBLIC ""public_ID"" ""URI"" NDATA notation_type>")
            .Items.Add("<!ENTITY entity_name PUBLIC ""public_ID"" ""URI"">")
            .Items.Add("<!ENTITY entity_name SYSTEM ""URI"" NDATA notation_type>")
            .Items.Add("<!ENTITY entity_name SYSTEM ""URI"">")
            .Items.Add("<!NOTATION name PUBLIC ""public_ID"" ""URI"">")
            .Items.Add("<!NOTATION name SYSTEM ""URI"">")
            .Items.Add("<?PI-target ?>")
            ' Here the pair of doubled quotes becomes an empty "" value, leaving an empty
            ' attribute value to fill in. Many entries below follow the same pattern.
            .Items.Add("<?xml version="""" ?>")
            .Items.Add("<?xml version="""" encoding="""" standalone="""" ?>")
            .Items.Add("<a></a>")
            .Items.Add("<abbr></abbr>")
            .Items.Add("<acronym></acronym>")
            .Items.Add("<address></address>")
            .Items.Add("<all id="""" maxOccurs="""" minOccurs=""""></all>")
            .Items.Add("<all></all>")
            .Items.Add("<annotation id=""""></annotation>")
            .Items.Add("<annotation></annotation>")
            .Items.Add("<any id="""" maxOccurs="""" minOccurs="""" namespace="""" processContents=""""></any>")
            .Items.Add("<any></any>")
            .Items.Add("<anyAttribute id="""" namespace="""" processContents=""""></anyAttribute>")
            .Items.Add("<anyAttribute></anyAttribute>")
            .Items.Add("<appinfo source=""""></appinfo>")
            .Items.Add("<appinfo></appinfo>")
            ' Lowercase self-closing forms and uppercase unclosed forms are listed as pairs.
            ' Because the match ignores case, typing "<area" or "<AREA" selects whichever of the
            ' two comes first, here the lowercase one.
            .Items.Add("<area shape="""" alt="""" />")
            .Items.Add("<AREA SHAPE="""" ALT="""">")
            .Items.Add("<attribute default="""" fixed="""" form="""" id="""" name="""" ref="""" type="""" use=""""></attribute>")
            .Items.Add("<attribute></attribute>")
            .Items.Add("<attributeGroup id="""" name="""" ref=""""></attributeGroup>")
            .Items.Add("<attributeGroup ref=""""></attributeGroup>")
            .Items.Add("<b></b>")
            .Items.Add("<base href="""" />")
            .Items.Add("<BASE HREF="""">")
            .Items.Add("<bdo dir=""""></bdo>")
            .Items.Add("<big></big>")
            .Items.Add("<blockquote></blockquote>")
            .Items.Add("<body></body>")
            .Items.Add("<br />")
            .Items.Add("<BR>")
            .Items.Add("<button type=""""></button>")
            .Items.Add("<caption></caption>")
            .Items.Add("<choice id="""" maxOccurs="""" minOccurs=""""></choice>")
            .Items.Add("<choice></choice>")
            .Items.Add("<cite></cite>")
            .Items.Add("<code></code>")
            .Items.Add("<col span="""" />")
            .Items.Add("<COL SPAN="""">")
            ' In this pair the uppercase form comes first, so a prefix of "<colg" selects
            ' "<COLGROUP SPAN="""">" rather than the lowercase line after it.
            .Items.Add("<COLGROUP SPAN=""""></COLGROUP>")
            .Items.Add("<colgroup span=""1""></colgroup>")
            .Items.Add("<complexContent id="""" mixed=""""></complexContent>")
            .Items.Add("<complexContent></complexContent>")
            .Items.Add("<complexType abstract="""" block="""" final="""" id="""" mixed="""" name=""""></complexType>")
            .Items.Add("<complexType></complexType>")
            .Items.Add("<dd></dd>")
            .Items.Add("<del></del>")
            .Items.Add("<dfn></dfn>")
            .Items.Add("<div></div>")
            .Items.Add("<dl></dl>")
            .Items.Add("<documentation source="""" xml:lang=""""></documentation>")
            .Items.Add("<documentation></documentation>")
            .Items.Add("<dt></dt>")
            .Items.Add("<duration id="""" value="""" fixed=""""></duration>")
            .Items.Add("<duration value=""""></duration>")
            .Items.Add("<element abstract="""" block="""" default="""" final="""" fixed="""" form="""" id="""" maxOccurs="""" minOccurs="""" name="""" nillable="""" ref="""" substitutionGroup="""" type=""""></element>")
            .Items.Add("<element></element>")
            .Items.Add("<em></em>")
            .Items.Add("<encoding id="""" value="""" fixed=""""></encoding>")
            .Items.Add("<encoding value=""""></encoding>")
            .Items.Add("<enumeration id="""" value="""" fixed=""""></enumeration>")
            .Items.Add("<enumeration value=""""></enumeration>")
            .Items.Add("<extension base="""" id=""""></extension>")
            .Items.Add("<extension base=""""></extension>")
            .Items.Add("<field id="""" xpath=""""></field>")
            .Items.Add("<field xpath=""""></field>")
            .Items.Add("<fieldset></fieldset>")
            .Items.Add("<form action="""" method=""""></form>")
            .Items.Add("<frame frameborder="""" scrolling="""" />")
            .Items.Add("<FRAME FRAMEBORDER="""" SCROLLING="""">")
            .Items.Add("<frameset></frameset>")
            .Items.Add("<group name=""""></group>")
            .Items.Add("<h1></h1>")
            .Items.Add("<h2></h2>")
            .Items.Add("<h3></h3>")
            .Items.Add("<h4></h4>")
            .Items.Add("<h5></h5>")
            .Items.Add("<h6></h6>")
            .Items.Add("<head></head>")
            .Items.Add("<hr />")
            .Items.Add("<HR>")
            ' A prefix of "<h" stops earlier, at "<h1></h1>". Only "<ht" or longer reaches this
            ' entry.
            .Items.Add("<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""en"" lang=""en""></html>")
            .Items.Add("<HTML></HTML>")
            .Items.Add("<i></i>")
            .Items.Add("<iframe frameborder="""" scrolling=""""></iframe>")
            .Items.Add("<img src="""" alt="""" />")
            .Items.Add("<IMG SRC="""" ALT="""">")
            .Items.Add("<import id="""" namespace="""" schemaLocation=""""></import>")
            .Items.Add("<import></import>")
            .Items.Add("<include id="""" schemaLocation=""""></include>")
            .Items.Add("<include schemaLocation=""""></include>")
            .Items.Add("<input type="""" />")
            .Items.Add("<INPUT TYPE="""">")
            .Items.Add("<ins></ins>")
            .Items.Add("<kbd></kbd>")
            .Items.Add("<key id="""" name=""""></key>")
            .Items.Add("<key name=""""></key>")
            .Items.Add("<keyref id="""" name="""" refer=""""></keyref>")
            .Items.Add("<keyref name="""" refer=""""></keyref>")
            .Items.Add("<label></label>")
            .Items.Add("<legend></legend>")
            .Items.Add("<length id="""" value="""" fixed=""""></length>")
            .Items.Add("<length value=""""></length>")
            .Items.Add("<li></li>")
            .Items.Add("<link></link>")
            .Items.Add("<list id="""" itemType=""""></list>")
            .Items.Add("<list></list>")
            .Items.Add("<map id="""" name=""""></map>")
            .Items.Add("<MAP NAME=""""></MAP>")
            .Items.Add("<maxExclusive id="""" value="""" fixed=""""></maxExclusive>")
            .Items.Add("<maxExclusive value=""""></maxExclusive>")
            .Items.Add("<maxInclusive id="""" value="""" fixed=""""></maxInclusive>")
            .Items.Add("<maxInclusive value=""""></maxInclusive>")
            .Items.Add("<maxLength id="""" value="""" fixed=""""></maxLength>")
            .Items.Add("<maxLength value=""""></maxLength>")
            .Items.Add("<meta content="""" />")
            .Items.Add("<META CONTENT="""">")
            .Items.Add("<minExclusive id="""" value="""" fixed=""""></minExclusive>")
            .Items.Add("<minExclusive value=""""></minExclusive>")
            .Items.Add("<minInclusive id="""" value="""" fixed=""""></minInclusive>")
            .Items.Add("<minInclusive value=""""></minInclusive>")
            .Items.Add("<minLength id="""" value="""" fixed=""""></minLength>")
            .Items.Add("<minLength value=""""></minLength>")
            .Items.Add("<noframes></noframes>")
            .Items.Add("<noscript></noscript>")
            .Items.Add("<notation id="""" name="""" public="""" system=""""></notation>")
            .Items.Add("<notation name="""" public=""""></notation>")
            .Items.Add("<object></object>")
            .Items.Add("<ol></ol>")
            .Items.Add("<optgroup></optgroup>")
            .Items.Add("<option></option>")
            .Items.Add("<p></p>")
            .Items.Add("<param id="""" name="""" valuetype="""" />")
            .Items.Add("<PARAM NAME="""" VALUETYPE="""">")
            .Items.Add("<pattern id="""" value="""" fixed=""""></pattern>")
            .Items.Add("<pattern value=""""></pattern>")
            .Items.Add("<period id="""" value="""" fixed=""""></period>")
            .Items.Add("<period value=""""></period>")
            .Items.Add("<pre></pre>")
            .Items.Add("<precision id="""" value="""" fixed=""""></precision>")
            .Items.Add("<precision value=""""></precision>")
            .Items.Add("<q></q>")
            .Items.Add("<redefine id="""" schemaLocation=""""></redefine>")
            .Items.Add("<redefine schemaLocation=""""></redefine>")
            .Items.Add("<restriction id="""" base=""""></restriction>")
            .Items.Add("<restriction></restriction>")
            .Items.Add("<samp></samp>")
            .Items.Add("<scale id="""" value="""" fixed=""""></scale>")
            .Items.Add("<scale value=""""></scale>")
            .Items.Add("<schema attributeFormDefault="""" blockDefault="""" elementFormDefault="""" finalDefault="""" id="""" targetNamespace="""" version="""" xml:lang=""""></schema>")
            .Items.Add("<schema></schema>")
            .Items.Add("<script type=""""></script>")
            .Items.Add("<select></select>")
            .Items.Add("<selector id="""" xpath=""""></selector>")
            .Items.Add("<selector xpath=""""></selector>")
            .Items.Add("<sequence id="""" maxOccurs="""" minOccurs=""""></sequence>")
            .Items.Add("<sequence></sequence>")
            .Items.Add("<simpleContent id=""""></simpleContent>")
            .Items.Add("<simpleContent></simpleContent>")
            .Items.Add("<simpleType final="""" id="""" name=""""></simpleType>")
            .Items.Add("<simpleType></simpleType>")
            .Items.Add("<small></small>")
            .Items.Add("<span></span>")
            .Items.Add("<strong></strong>")
            .Items.Add("<style type=""""></style>")
            .Items.Add("<sub></sub>")
            .Items.Add("<sup></sup>")
            .Items.Add("<table></table>")
            .Items.Add("<tbody></tbody>")
            .Items.Add("<td rowspan="""" colspan=""""></td>")
            .Items.Add("<textarea rows="""" cols=""""></textarea>")
            .Items.Add("<tfoot></tfoot>")
            .Items.Add("<th rowspan="""" colspan=""""></th>")
            .Items.Add("<thead></thead>")
            .Items.Add("<title></title>")
            .Items.Add("<tr></tr>")
            .Items.Add("<tt></tt>")
            .Items.Add("<ul></ul>")
            .Items.Add("<union memberTypes="""" id=""""></union>")
            .Items.Add("<union></union>")
            .Items.Add("<unique id="""" name=""""></unique>")
            .Items.Add("<unique name=""""></unique>")
            .Items.Add("<var></var>")
            .Items.Add("<whiteSpace id="""" value="""" fixed=""""></whiteSpace>")
            .Items.Add("<whiteSpace value=""""></whiteSpace>")
            ' XSLT entries carry the xsl: prefix, so a typed prefix must include it. For example,
            ' "<xsl:t" selects the xsl:template entry, because it precedes xsl:text.
            .Items.Add("<xsl:apply-imports />")
            .Items.Add("<xsl:apply-templates select="""" mode=""""></xsl:apply-templates>")
            .Items.Add("<xsl:apply-templates></xsl:apply-templates>")
            .Items.Add("<xsl:attribute name="""" namespace=""""></xsl:attribute>")
            .Items.Add("<xsl:attribute name=""""></xsl:attribute>")
            .Items.Add("<xsl:attribute-set name="""" use-attribute-sets=""""></xsl:attribute-set>")
            .Items.Add("<xsl:attribute-set name=""""></xsl:attribute-set>")
            .Items.Add("<xsl:call-template name=""""></xsl:call-template>")
            .Items.Add("<xsl:choose></xsl:choose>")
            .Items.Add("<xsl:comment></xsl:comment>")
            .Items.Add("<xsl:copy use-attribute-sets=""""></xsl:copy>")
            .Items.Add("<xsl:copy></xsl:copy>")
            .Items.Add("<xsl:copy-of select="""" />")
            .Items.Add("<xsl:decimal-format />")
            .Items.Add("<xsl:decimal-format name="""" decimal-separator="""" grouping-separator="""" infinity="""" minus-sign="""" NaN="""" percent="""" per-mille="""" zero-digit="""" digit="""" pattern-separator="""" />")
            .Items.Add("<xsl:element name="""" namespace="""" use-attribute-sets=""""></xsl:element>")
            .Items.Add("<xsl:element name=""""></xsl:element>")
            .Items.Add("<xsl:fallback></xsl:fallback>")
            .Items.Add("<xsl:for-each select=""""></xsl:for-each>")
            .Items.Add("<xsl:if test=""""></xsl:if>")
            .Items.Add("<xsl:import href="""" />")
            .Items.Add("<xsl:include href="""" />")
            .Items.Add("<xsl:key name="""" match="""" use="""" />")
            .Items.Add("<xsl:message terminate=""""></xsl:message>")
            .Items.Add("<xsl:message></xsl:message>")
            .Items.Add("<xsl:namespace-alias stylesheet-prefix="""" result-prefix="""" />")
            .Items.Add("<xsl:number />")
            .Items.Add("<xsl:number level="""" count="""" from="""" value="""" format="""" lang="""" letter-value="""" grouping-separator="""" grouping-size="""" />")
            .Items.Add("<xsl:otherwise></xsl:otherwise>")
            .Items.Add("<xsl:output />")
            .Items.Add("<xsl:output method="""" version="""" encoding="""" omit-xml-declaration="""" standalone="""" doctype-public="""" doctype-system="""" cdata-section-elements="""" indent="""" media-type="""" />")
            .Items.Add("<xsl:param name="""" select=""""></xsl:param>")
            .Items.Add("<xsl:param name=""""></xsl:param>")
            .Items.Add("<xsl:preserve-space elements="""" />")
            .Items.Add("<xsl:processing-instruction name=""""></xsl:processing-instruction>")
            .Items.Add("<xsl:sort />")
            .Items.Add("<xsl:sort select="""" lang="""" data-type="""" order="""" case-order="""" />")
            .Items.Add("<xsl:strip-space elements="""" />")
            .Items.Add("<xsl:stylesheet id="""" extension-element-prefixes="""" exclude-result-prefixes="""" version=""""></xsl:stylesheet>")
            .Items.Add("<xsl:stylesheet version=""""></xsl:stylesheet>")
            .Items.Add("<xsl:template match="""" name="""" priority="""" mode=""""></xsl:template>")
            .Items.Add("<xsl:template></xsl:template>")
            .Items.Add("<xsl:text disable-output-escaping=""""></xsl:text>")
            .Items.Add("<xsl:text></xsl:text>")
            .Items.Add("<xsl:transform id="""" extension-element-prefixes="""" exclude-result-prefixes="""" version=""""></xsl:transform>")
            .Items.Add("<xsl:transform version=""""></xsl:transform>")
            .Items.Add("<xsl:value-of select="""" />")
            .Items.Add("<xsl:value-of select="""" disable-output-escaping="""" />")
            .Items.Add("<xsl:variable name="""" select=""""></xsl:variable>")
            .Items.Add("<xsl:variable name=""""></xsl:variable>")
            .Items.Add("<xsl:when test=""""></xsl:when>")
            .Items.Add("<xsl:with-param name="""" select=""""></xsl:with-param>")
            .Items.Add("<xsl:with-param name=""""></xsl:with-param>")

            ' Resumes painting after the bulk load that began with BeginUpdate.
            .EndUpdate()

            .Visible = True
            .Show()

            ' An empty filter selects the first item. Otherwise FindString gives the first
            ' case-insensitive prefix match, or -1 when nothing matches, which leaves no item
            ' selected, so InsertSelectedMarkup then does nothing.
            .SelectedIndex = IIf(filter = "", 0, .FindString(filter))
            ' Keyboard focus has to move to ᙒᙂ, or Return and Escape would go to ᣡᙂ instead of
            ' MarkupList_KeyDown.
            .Select()
            .Focus()
        End With
    End Sub


    ''' <summary>
    ''' Works out the prefix already typed before the caret and passes it to aef. The prefix stays
    ''' empty when no "&lt;" appears on the caret's line.
    ''' </summary>
    Private Sub AutoCompleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢖ.Click

        With ᣡᙂ
            Dim tagStart As Integer, lineStart As Integer, prefix As String = ""
            ' Mid(.Text, 1, .SelectionStart) is the text before the caret. InStrRev returns the
            ' 1-based position of its last "<", or 0 when there is none, including when the caret
            ' sits at offset 0.
            tagStart = InStrRev(Mid(.Text, 1, .SelectionStart), "<")
            ' The same search for the last line feed marks where the caret's line begins.
            lineStart = InStrRev(Mid(.Text, 1, .SelectionStart), vbLf)
            ' The "<" counts only when it comes after that line feed. For example, with Text
            ' "x\n<ab" and the caret at the end (SelectionStart 5), tagStart is 3 and lineStart is
            ' 2, so prefix = Mid(Text, 3, 3) = "<ab".
            If tagStart > lineStart And tagStart > 0 Then prefix = Mid(.Text, tagStart, .SelectionStart - tagStart + 1)
            aef(prefix)
        End With
    End Sub

    ''' <summary>
    ''' Sizes and places ᙒᙂ next to the caret in ᣡᙂ, records the prefix in ᙒᙂ.Tag for
    ''' InsertSelectedMarkup, and then fills the list. It acts only when ᣡᙂ has text and ᢖ.Tag is
    ''' "1".
    ''' </summary>
    Private Sub aef(Optional ByVal prefix As String = "")


        ' With an empty text or a different Tag value the list is left as it is, but the image
        ' call at the end still runs.
        If ᣡᙂ.Text.Length > 0 And ᢖ.Tag = "1" Then
            With ᙒᙂ
                ' The caret's character index is converted to a point inside ᣡᙂ, and that point is
                ' used as-is for the list's Left and Top.
                Dim caretPoint As Point = ᣡᙂ.GetPositionFromCharIndex(ᣡᙂ.SelectionStart)

                .Left = caretPoint.X
                ' Puts the list below the caret line, one font height plus 25 pixels down. For
                ' example, caret Y 40 and font height 15 give Top 80.
                .Top = caretPoint.Y + ᣡᙂ.Font.Height + 25

                Dim listWidth As Integer, listHeight As Integer
                ' The width runs from the list's left edge to ᣡᙂ's right edge, less a vertical
                ' scroll bar and one pixel. For example, 500 - 300 - 17 - 1 = 182.
                listWidth = ᣡᙂ.Width - .Left - SystemInformation.VerticalScrollBarWidth - 1
                listHeight = 120

                ' With less than 40 pixels available the list is hidden. Exit Sub also skips the
                ' ShowImage call at the end of aef.
                If listWidth < 40 Then .Visible = False : Exit Sub

                ' Caps the width at 600 pixels so long snippets don't make the list too wide.
                If listWidth > 600 Then listWidth = 600

                ' When fewer than 120 pixels remain below, the list flips above the caret. For
                ' example, Height 300, Top 200 and scroll bar 17 leave 83, so Top becomes 200 -
                ' 122 = 78.
                If ᣡᙂ.Height - .Top - SystemInformation.HorizontalScrollBarHeight < listHeight Then .Top -= (listHeight + 2)

                .Width = listWidth
                .Height = listHeight
                ' InsertSelectedMarkup reads this Tag to know how many characters before the caret
                ' to replace.
                .Tag = prefix


                ShowMarkupList(prefix)
            End With
        End If

        ' Runs whenever aef reaches its end, whether or not the list was shown. It is the same
        ' call that AutoCompleteButton_MouseLeave makes.
        ImagingVariables.ShowImage(ᢖ, ឤᙃ.StringImage(ឤᙃ.gif1))

    End Sub


    ''' <summary>
    ''' Swaps the image on ᢖ while the pointer is over it, only when its Tag is "1".
    ''' AutoCompleteButton_MouseLeave restores the other image.
    ''' </summary>
    Private Sub AutoCompleteButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢖ.MouseEnter
        If ᢖ.Tag = "1" Then ImagingVariables.ShowImage(ᢖ, ឤᙃ.StringImage(ឤᙃ.gif11))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub AutoCompleteButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢖ.MouseLeave
        If ᢖ.Tag = "1" Then ImagingVariables.ShowImage(ᢖ, ឤᙃ.StringImage(ឤᙃ.gif1))
    End Sub


    ''' <summary>
    ''' Return inserts the selected snippet. Escape hides ᙒᙂ and returns focus to ᣡᙂ without
    ''' editing. Any other key falls through to the control's default handling.
    ''' </summary>
    Private Sub MarkupList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ᙒᙂ.KeyDown
        With ᙒᙂ
            If e.KeyCode = Keys.Return Then
                InsertSelectedMarkup()
            ElseIf e.KeyCode = Keys.Escape Then
                .Visible = False
                ᣡᙂ.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shares the insertion path with Return in MarkupList_KeyDown.
    ''' </summary>
    Private Sub MarkupList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᙒᙂ.DoubleClick
        InsertSelectedMarkup()
    End Sub


    ''' <summary>
    ''' Splices the selected snippet into ᣡᙂ.Text at the caret, first removing the prefix saved in
    ''' ᙒᙂ.Tag and turning each "\n" into a line feed. It then restores the caret and hides ᙒᙂ.
    ''' </summary>
    Private Sub InsertSelectedMarkup()
        ' With nothing selected, for example after a failed FindString, the text is left unchanged
        ' and the list stays visible.
        If ᙒᙂ.SelectedItem Is Nothing Then Exit Sub
        Dim i As Integer
        With ᣡᙂ
            ' SelectionStart is the count of characters before the caret, so Mid(.Text, 1, i) is
            ' the text before it and Mid(.Text, i + 1) is everything from the caret on, including
            ' any selected text, which is kept.
            i = .SelectionStart
            If ᙒᙂ.Tag = "" Then
                .Text = Mid(.Text, 1, i) & Replace(ᙒᙂ.SelectedItem.ToString, "\n", vbLf) & Mid(.Text, i + 1)
            Else
                ' Drops the typed prefix before inserting. For example, with Text "x <ab y", i = 5
                ' and Tag "<ab", the result is "x " & snippet & " y".
                .Text = Mid(.Text, 1, i - Len(ᙒᙂ.Tag)) & Replace(ᙒᙂ.SelectedItem.ToString, "\n", vbLf) & Mid(.Text, i + 1)
            End If
            .Refresh()
            ' The caret goes back to offset i, counted from the start of the text. With an empty
            ' prefix that is just before the snippet. With "<ab" replaced by "<abbr></abbr>" it
            ' lands right after the three characters the user had typed.
            .Select(i, 0)
            .SelectionStart = i
            ' Returns focus to ᣡᙂ, which ShowMarkupList had moved to ᙒᙂ, before the list is
            ' hidden.
            .Focus()
        End With

        ᙒᙂ.Visible = False
    End Sub

End Class
