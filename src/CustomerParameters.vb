' Builds a Windows Forms tree view of a System.Xml.Schema object model by walking it recursively.
' DecodeSchema2 works out the runtime kind of the object it is given by attempting one cast per
' kind and keeping whichever succeeds. For that kind it adds a labelled, iconed node under the
' parent, with the schema object kept in Tag, then recurses into annotations, inline types,
' facets, content models and attributes. Particle content is handed to DecodeParticle. A final
' reflection pass walks every XmlSchemaObjectCollection property, so many children arrive without
' a branch written for them. Callers get back the node that was created, or the parent when none
' was.
Imports Microsoft.Office.Interop.Word
Imports System.Drawing.Printing.PrinterSettings


Imports System.Data.OleDb

Imports System.Collections.Generic

Imports System.Xml

Imports System.Reflection

Imports System.Xml.Schema


Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Appends the tree for obj under node and returns the node created for obj, or node itself
    ''' when obj adds no node of its own (a choice or an unmatched kind). Several callers rename the
    ''' returned node through its Text, which is why it is returned. nodeName is read only for
    ''' XmlSchemaXPath objects, where it replaces the default label. obj must not be Nothing,
    ''' because the reflection step near the end calls obj.GetType().
    ''' </summary>
    Private Function DecodeSchema2(ByVal obj As System.Xml.Schema.XmlSchemaObject, ByVal node As System.Windows.Forms.TreeNode, Optional ByVal nodeName As String = "") As TreeNode

        ' Each variable below ends up holding obj as one schema kind, or Nothing when obj is not
        ' of that kind; the ElseIf chain further down then tests which one is set.
        Dim ann As System.Xml.Schema.XmlSchemaAnnotation = Nothing
        Dim att As System.Xml.Schema.XmlSchemaAttribute = Nothing
        Dim fac As System.Xml.Schema.XmlSchemaFacet = Nothing

        Dim doc As System.Xml.Schema.XmlSchemaDocumentation = Nothing
        Dim ai As System.Xml.Schema.XmlSchemaAppInfo = Nothing
        Dim el As System.Xml.Schema.XmlSchemaElement = Nothing
        Dim st As System.Xml.Schema.XmlSchemaSimpleType = Nothing
        Dim ct As System.Xml.Schema.XmlSchemaComplexType = Nothing
        Dim co As System.Xml.Schema.XmlSchemaChoice = Nothing
        Dim gr As System.Xml.Schema.XmlSchemaGroup = Nothing
        Dim ag As System.Xml.Schema.XmlSchemaAttributeGroup = Nothing
        Dim any As System.Xml.Schema.XmlSchemaAny = Nothing
        Dim ab As System.Xml.Schema.XmlSchemaAnyAttribute = Nothing
        Dim im As System.Xml.Schema.XmlSchemaImport = Nothing
        Dim inc As System.Xml.Schema.XmlSchemaInclude = Nothing
        Dim un As System.Xml.Schema.XmlSchemaUnique = Nothing
        Dim key As System.Xml.Schema.XmlSchemaKey = Nothing
        Dim ref As System.Xml.Schema.XmlSchemaKeyref = Nothing
        Dim xp As System.Xml.Schema.XmlSchemaXPath = Nothing
        Dim nt As System.Xml.Schema.XmlSchemaNotation = Nothing
        Dim rd As System.Xml.Schema.XmlSchemaRedefine = Nothing

        ' Starting ret at node means branches that add no node of their own, such as the choice
        ' branch, put their children straight under the parent and return the parent.
        Dim ret As TreeNode = node

        Try
            ' DirectCast throws InvalidCastException when obj is not of the target type, and the
            ' empty Catch leaves the variable at Nothing. So each Try block works as a type test.
            ' If obj were Nothing, every cast would succeed with Nothing and every variable would
            ' stay Nothing.
            ann = DirectCast(obj, System.Xml.Schema.XmlSchemaAnnotation)
        Catch ex As Exception

        End Try
        Try
            att = DirectCast(obj, System.Xml.Schema.XmlSchemaAttribute)
        Catch ex As Exception

        End Try
        Try
            fac = DirectCast(obj, System.Xml.Schema.XmlSchemaFacet)
        Catch ex As Exception

        End Try

        Try
            doc = DirectCast(obj, System.Xml.Schema.XmlSchemaDocumentation)
        Catch ex As Exception

        End Try
        Try
            ai = DirectCast(obj, System.Xml.Schema.XmlSchemaAppInfo)
        Catch ex As Exception

        End Try
        Try
            el = DirectCast(obj, System.Xml.Schema.XmlSchemaElement)
        Catch ex As Exception

        End Try
        Try
            st = DirectCast(obj, System.Xml.Schema.XmlSchemaSimpleType)
        Catch ex As Exception

        End Try
        Try
            ct = DirectCast(obj, System.Xml.Schema.XmlSchemaComplexType)
        Catch ex As Exception

        End Try
        Try
            co = DirectCast(obj, System.Xml.Schema.XmlSchemaChoice)
        Catch ex As Exception

        End Try
        Try
            gr = DirectCast(obj, System.Xml.Schema.XmlSchemaGroup)
        Catch ex As Exception

        End Try
        Try
            ag = DirectCast(obj, System.Xml.Schema.XmlSchemaAttributeGroup)
        Catch ex As Exception

        End Try
        Try
            any = DirectCast(obj, System.Xml.Schema.XmlSchemaAny)
        Catch ex As Exception

        End Try
        Try
            ab = DirectCast(obj, System.Xml.Schema.XmlSchemaAnyAttribute)
        Catch ex As Exception

        End Try
        Try
            im = DirectCast(obj, System.Xml.Schema.XmlSchemaImport)
        Catch ex As Exception

        End Try
        Try
            inc = DirectCast(obj, System.Xml.Schema.XmlSchemaInclude)
        Catch ex As Exception

        End Try
        Try
            un = DirectCast(obj, System.Xml.Schema.XmlSchemaUnique)
        Catch ex As Exception

        End Try
        Try
            key = DirectCast(obj, System.Xml.Schema.XmlSchemaKey)
        Catch ex As Exception

        End Try
        Try
            ref = DirectCast(obj, System.Xml.Schema.XmlSchemaKeyref)
        Catch ex As Exception

        End Try
        Try
            xp = DirectCast(obj, System.Xml.Schema.XmlSchemaXPath)
        Catch ex As Exception

        End Try
        Try
            nt = DirectCast(obj, System.Xml.Schema.XmlSchemaNotation)
        Catch ex As Exception

        End Try
        Try
            rd = DirectCast(obj, System.Xml.Schema.XmlSchemaRedefine)
        Catch ex As Exception

        End Try

        ' Only the first kind found non-Nothing, in this order, gets a node. Annotation,
        ' documentation and appinfo are tested before the structural kinds.
        If ann IsNot Nothing Then
            ret = New TreeNode("Annotation")
            ret.Tag = ann
            ret.ImageIndex = 3
            ret.SelectedImageIndex = 3
            node.Nodes.Add(ret)
        ElseIf doc IsNot Nothing Then
            ret = New TreeNode("Documentation")
            ret.Tag = doc
            ret.ImageIndex = 12
            ret.SelectedImageIndex = 12
            node.Nodes.Add(ret)
        ElseIf ai IsNot Nothing Then
            ret = New TreeNode("AppInfo")
            ret.Tag = ai
            ret.ImageIndex = 7
            ret.SelectedImageIndex = 7
            node.Nodes.Add(ret)
        ElseIf att IsNot Nothing Then
            ' QualifiedName is filled in only after the schema is compiled. Before that its Name
            ' is empty and the declared Name is used instead. Example: an uncompiled attribute
            ' declared name="id" has an empty QualifiedName.Name, so the node reads "id".
            Dim attName As String = IIf(att.QualifiedName.Name = "", att.Name, att.QualifiedName.Name)
            ret = New TreeNode(attName)
            ret.Tag = att
            ret.ImageIndex = 8
            ret.SelectedImageIndex = 8
            node.Nodes.Add(ret)

            Dim attAnnotation As XmlSchemaAnnotation = att.Annotation
            ' The attribute's annotation is recursed first, so it appears as the attribute node's
            ' first child.
            If attAnnotation IsNot Nothing Then DecodeSchema2(attAnnotation, ret)

            Dim simpleTypeAtt As XmlSchemaSimpleType = Nothing
            Try
                ' AttributeType is typed as Object. The cast keeps it only when it really is an
                ' XmlSchemaSimpleType; any other value leaves simpleTypeAtt at Nothing.
                simpleTypeAtt = DirectCast(att.AttributeType, System.Xml.Schema.XmlSchemaSimpleType)
            Catch ex As Exception

            End Try
            If simpleTypeAtt IsNot Nothing Then
                Dim attSimpleType As TreeNode = DecodeSchema2(simpleTypeAtt, ret)
                ' The recursive call labelled the node with the type's own name, which is empty
                ' for an anonymous type, so it is relabelled here.
                attSimpleType.Text = "Simple Type"
            End If

            Try
                ' If SchemaType is Nothing, the cast yields Nothing. If the cast throws instead,
                ' simpleTypeAtt keeps the value it got from AttributeType.
                simpleTypeAtt = DirectCast(att.SchemaType, System.Xml.Schema.XmlSchemaSimpleType)
            Catch ex As Exception

            End Try
            ' The identity test against AttributeType keeps the same type from being added twice.
            ' That can happen when SchemaType is the very object AttributeType returned, or when
            ' the variable still holds the earlier value because the cast above failed.
            If simpleTypeAtt IsNot Nothing AndAlso simpleTypeAtt IsNot att.AttributeType Then
                Dim attSimpleType As TreeNode = DecodeSchema2(simpleTypeAtt, ret)
                attSimpleType.Text = "Simple Type"
            End If


        ElseIf el IsNot Nothing Then
            ' The name is chosen the same way as for attributes: the compiled qualified name when
            ' present, otherwise the declared Name.
            Dim elemName As String = IIf(el.QualifiedName.Name = "", el.Name, el.QualifiedName.Name)
            ret = New TreeNode(elemName)
            ret.Tag = el
            ret.ImageIndex = 10
            ret.SelectedImageIndex = 10
            node.Nodes.Add(ret)

            Dim groupObject As XmlSchemaAnnotation = el.Annotation
            ' Annotation goes under the element before its inline type, so it is listed first.
            If groupObject IsNot Nothing Then DecodeSchema2(groupObject, ret)

            Dim simpleType As XmlSchemaSimpleType = Nothing
            Dim complexType As XmlSchemaComplexType = Nothing
            Try
                ' SchemaType holds only an inline anonymous type. An element that names its type
                ' through a type attribute therefore gets no type child here. Identity constraints
                ' in the element's Constraints collection are added later by the reflection pass.
                simpleType = DirectCast(el.SchemaType, System.Xml.Schema.XmlSchemaSimpleType)
            Catch ex As Exception

            End Try
            Try
                complexType = DirectCast(el.SchemaType, System.Xml.Schema.XmlSchemaComplexType)
            Catch ex As Exception

            End Try

            ' An inline simple type is tried first. A complex type is shown only when the
            ' simple-type cast left Nothing.
            If simpleType IsNot Nothing Then
                Dim elemSimpleType As TreeNode = DecodeSchema2(simpleType, ret)
                elemSimpleType.Text = "Simple Type"
            ElseIf complexType IsNot Nothing Then
                Dim elemComplexType As TreeNode = DecodeSchema2(complexType, ret)
                ' Anonymous complex types have an empty Name (see the complex type branch), so the
                ' node gets a fixed label.
                elemComplexType.Text = "Complex Type"
            End If


        ElseIf st IsNot Nothing Then
            ' Simple types get the same naming rule as elements and attributes; a named global
            ' type such as "zipCode" keeps its name, while an anonymous one gets relabelled by its
            ' caller.
            Dim simpleTypeName As String = IIf(st.QualifiedName.Name = "", st.Name, st.QualifiedName.Name)
            ret = New TreeNode(simpleTypeName)
            ret.Tag = st
            ret.ImageIndex = 11
            ret.SelectedImageIndex = 11
            node.Nodes.Add(ret)

            Dim annSimpleType As XmlSchemaAnnotation = st.Annotation
            If annSimpleType IsNot Nothing Then DecodeSchema2(annSimpleType, ret)

            ' A simple type's Content is exactly one of restriction, union or list, so at most one
            ' of these three casts succeeds.
            Dim restriction As XmlSchemaSimpleTypeRestriction = Nothing
            Dim union As XmlSchemaSimpleTypeUnion = Nothing
            Dim list As XmlSchemaSimpleTypeList = Nothing
            Try
                restriction = DirectCast(st.Content, System.Xml.Schema.XmlSchemaSimpleTypeRestriction)
            Catch ex As Exception

            End Try
            Try
                union = DirectCast(st.Content, System.Xml.Schema.XmlSchemaSimpleTypeUnion)
            Catch ex As Exception

            End Try
            Try
                list = DirectCast(st.Content, System.Xml.Schema.XmlSchemaSimpleTypeList)
            Catch ex As Exception

            End Try

            If restriction IsNot Nothing Then
                ' The Restriction node sits between the simple type and its facets, so facets stay
                ' grouped under it.
                Dim restrictionNode As TreeNode = New TreeNode("Restriction")
                restrictionNode.Tag = restriction
                restrictionNode.ImageIndex = 6
                restrictionNode.SelectedImageIndex = 6
                ret.Nodes.Add(restrictionNode)

                annSimpleType = restriction.Annotation
                If annSimpleType IsNot Nothing Then DecodeSchema2(annSimpleType, restrictionNode)

                ' Each facet recurses into the facet branch, which labels it by its .NET type
                ' name.
                For Each facetCollection As XmlSchemaFacet In restriction.Facets
                    DecodeSchema2(facetCollection, restrictionNode)
                Next

                Dim baseType As XmlSchemaSimpleType = Nothing
                Try
                    ' The restriction's BaseType, when set, is shown as a nested simple type under
                    ' the restriction node.
                    baseType = restriction.BaseType
                Catch ex As Exception

                End Try

                If baseType IsNot Nothing Then
                    Dim elemSimpleType As TreeNode = DecodeSchema2(baseType, restrictionNode)
                    elemSimpleType.Text = "Simple Type"
                End If

            ElseIf union IsNot Nothing Then
                Dim unionNode As TreeNode = New TreeNode("Union")
                unionNode.Tag = union
                unionNode.ImageIndex = 6
                unionNode.SelectedImageIndex = 6
                ret.Nodes.Add(unionNode)

                annSimpleType = union.Annotation
                If annSimpleType IsNot Nothing Then DecodeSchema2(annSimpleType, unionNode)

                ' BaseTypes holds the union's inline member types. Entries that are not
                ' XmlSchemaSimpleType are skipped without a node.
                For Each unionCollection As XmlSchemaObject In union.BaseTypes
                    Dim unionSimpleType As XmlSchemaSimpleType = Nothing
                    Try
                        unionSimpleType = DirectCast(unionCollection, System.Xml.Schema.XmlSchemaSimpleType)
                    Catch ex As Exception

                    End Try

                    If unionSimpleType IsNot Nothing Then
                        Dim elemSimpleType As TreeNode = DecodeSchema2(unionSimpleType, unionNode)
                        elemSimpleType.Text = "Simple Type"
                    End If
                Next

            ElseIf list IsNot Nothing Then

                Dim listNode As TreeNode = New TreeNode("List")
                listNode.Tag = list
                listNode.ImageIndex = 6
                listNode.SelectedImageIndex = 6
                ret.Nodes.Add(listNode)

                Dim annList As XmlSchemaAnnotation = list.Annotation
                If annList IsNot Nothing Then DecodeSchema2(annList, listNode)

                Dim listItemType As XmlSchemaSimpleType = Nothing
                Try
                    ' Only an inline item type reaches ItemType. A list whose item type is given
                    ' only by name gets no child here.
                    listItemType = list.ItemType
                Catch ex As Exception

                End Try

                If listItemType IsNot Nothing Then
                    Dim elemSimpleType As TreeNode = DecodeSchema2(listItemType, listNode)
                    elemSimpleType.Text = "Simple Type"
                End If

            End If

        ElseIf ct IsNot Nothing Then
            ' Anonymous complex types have an empty Name. The element branch relabels them
            ' "Complex Type"; named global types keep their name.
            ret = New TreeNode(ct.Name)
            ret.Tag = ct
            ret.ImageIndex = 1
            ret.SelectedImageIndex = 1
            node.Nodes.Add(ret)

            ' Particle content is handed to DecodeParticle before attributes and the content model
            ' are handled, so anything it adds under ret comes before them.
            DecodeParticle(ct, ret)

            ' Only attribute group references are placed here. Plain attributes in ct.Attributes
            ' are added by the reflection pass at the end, because Attributes is an
            ' XmlSchemaObjectCollection. They therefore appear after the content model nodes. A
            ' group reference also goes through that pass, but it matches no branch and adds
            ' nothing.
            For Each attElement As XmlSchemaObject In ct.Attributes
                ' The type is matched by a substring of its full name. InStr is 1-based and
                ' returns 0 when the text is absent, so > 0 means found.
                If InStr(attElement.GetType.ToString, "XmlSchemaAttributeGroupRef") > 0 Then
                    Dim attGroup As TreeNode = New TreeNode("AttributeGroupRef")
                    attGroup.Tag = attElement
                    attGroup.ImageIndex = 12
                    attGroup.SelectedImageIndex = 12
                    ret.Nodes.Add(attGroup)

                    ' CObj makes the Annotation lookup late-bound, so the property is resolved at
                    ' run time on whatever type attElement has.
                    Dim annotationAttGroup As XmlSchemaAnnotation = CObj(attElement).Annotation

                    If annotationAttGroup IsNot Nothing Then DecodeSchema2(annotationAttGroup, attGroup)

                End If
            Next

            ' ContentModel is either simple content, complex content or Nothing. At most one of
            ' these two casts yields a value.
            Dim scontent As XmlSchemaSimpleContent = Nothing
            Dim ccontent As XmlSchemaComplexContent = Nothing
            Try
                scontent = DirectCast(ct.ContentModel, System.Xml.Schema.XmlSchemaSimpleContent)
            Catch ex As Exception

            End Try
            Try
                ccontent = DirectCast(ct.ContentModel, System.Xml.Schema.XmlSchemaComplexContent)
            Catch ex As Exception

            End Try

            ' When both are Nothing (a complex type with no content model), neither branch runs
            ' and only particle and attribute children appear.
            If scontent IsNot Nothing Then
                Dim ctnode As TreeNode = New TreeNode("SimpleContent")
                ctnode.Tag = scontent
                ctnode.ImageIndex = 5
                ctnode.SelectedImageIndex = 5
                ret.Nodes.Add(ctnode)

                Dim annScontent As XmlSchemaAnnotation = scontent.Annotation
                If annScontent IsNot Nothing Then DecodeSchema2(annScontent, ctnode)

                Dim scextension As XmlSchemaSimpleContentExtension = Nothing
                Dim screstriction As XmlSchemaSimpleContentRestriction = Nothing

                Try
                    scextension = DirectCast(scontent.Content, System.Xml.Schema.XmlSchemaSimpleContentExtension)
                Catch ex As Exception

                End Try
                Try
                    screstriction = DirectCast(scontent.Content, System.Xml.Schema.XmlSchemaSimpleContentRestriction)
                Catch ex As Exception

                End Try

                ' Extension and restriction are the two possible content kinds for simple content,
                ' tested in that order.
                If scextension IsNot Nothing Then
                    Dim scextNode As TreeNode = New TreeNode("SimpleContentExtension")
                    scextNode.Tag = scextension
                    scextNode.ImageIndex = 6
                    scextNode.SelectedImageIndex = 6
                    ctnode.Nodes.Add(scextNode)

                    ' The extension object goes to DecodeParticle with the extension node as
                    ' parent.
                    DecodeParticle(scextension, scextNode)

                    ' Unlike the complex type's own attributes, these are not reached by the
                    ' reflection pass, because that pass inspects only obj. Plain attributes
                    ' therefore need the Else branch here.
                    For Each attElement As XmlSchemaObject In scextension.Attributes
                        If InStr(attElement.GetType.ToString, "XmlSchemaAttributeGroupRef") > 0 Then
                            Dim attGroup As TreeNode = New TreeNode("AttributeGroupRef")
                            attGroup.Tag = attElement
                            attGroup.ImageIndex = 12
                            attGroup.SelectedImageIndex = 12
                            scextNode.Nodes.Add(attGroup)

                            Dim annotationAttGroup As XmlSchemaAnnotation = CObj(attElement).Annotation

                            If annotationAttGroup IsNot Nothing Then DecodeSchema2(annotationAttGroup, attGroup)

                        Else
                            DecodeSchema2(attElement, scextNode)

                        End If
                    Next
                ElseIf screstriction IsNot Nothing Then
                    Dim screstNode As TreeNode = New TreeNode("SimpleContentRestriction")
                    screstNode.Tag = screstriction
                    screstNode.ImageIndex = 6
                    screstNode.SelectedImageIndex = 6
                    ctnode.Nodes.Add(screstNode)

                    ' DecodeParticle is given the restriction and its node, as for the extension.
                    DecodeParticle(screstriction, screstNode)

                    ' Facets of a simple content restriction are listed before its attributes and
                    ' base type.
                    For Each facetCollection As XmlSchemaFacet In screstriction.Facets
                        DecodeSchema2(facetCollection, screstNode)
                    Next

                    ' Same group-ref and plain-attribute split as the extension loop above, for
                    ' the same reason.
                    For Each attElement As XmlSchemaObject In screstriction.Attributes
                        If InStr(attElement.GetType.ToString, "XmlSchemaAttributeGroupRef") > 0 Then
                            Dim attGroup As TreeNode = New TreeNode("AttributeGroupRef")
                            attGroup.Tag = attElement
                            attGroup.ImageIndex = 12
                            attGroup.SelectedImageIndex = 12
                            screstNode.Nodes.Add(attGroup)

                            Dim annotationAttGroup As XmlSchemaAnnotation = CObj(attElement).Annotation

                            If annotationAttGroup IsNot Nothing Then DecodeSchema2(annotationAttGroup, attGroup)

                        Else
                            DecodeSchema2(attElement, screstNode)

                        End If
                    Next
                    Dim baseType As XmlSchemaSimpleType = Nothing
                    Try
                        ' BaseType here is an inline simple type, when present, and becomes the
                        ' last child of the restriction node.
                        baseType = screstriction.BaseType
                    Catch ex As Exception

                    End Try

                    If baseType IsNot Nothing Then
                        Dim elemSimpleType As TreeNode = DecodeSchema2(baseType, screstNode)
                        elemSimpleType.Text = "Simple Type"
                    End If
                End If
            ElseIf ccontent IsNot Nothing Then
                ' Complex content mirrors the simple content layout: a content node, then an
                ' extension or restriction node beneath it.
                Dim ccontentnode As TreeNode = New TreeNode("ComplexContent")
                ccontentnode.Tag = ccontent
                ccontentnode.ImageIndex = 5
                ccontentnode.SelectedImageIndex = 5
                ret.Nodes.Add(ccontentnode)

                Dim annCcontent As XmlSchemaAnnotation = ccontent.Annotation
                If annCcontent IsNot Nothing Then DecodeSchema2(annCcontent, ccontentnode)

                Dim ccextension As XmlSchemaComplexContentExtension = Nothing
                Dim ccrestriction As XmlSchemaComplexContentRestriction = Nothing

                Try
                    ccextension = DirectCast(ccontent.Content, System.Xml.Schema.XmlSchemaComplexContentExtension)
                Catch ex As Exception

                End Try
                Try
                    ccrestriction = DirectCast(ccontent.Content, System.Xml.Schema.XmlSchemaComplexContentRestriction)
                Catch ex As Exception

                End Try

                ' Only one of extension or restriction is set, so exactly one child node, or none,
                ' is added under the content node.
                If ccextension IsNot Nothing Then
                    Dim ccextNode As TreeNode = New TreeNode("ComplexContentExtension")
                    ccextNode.Tag = ccextension
                    ccextNode.ImageIndex = 6
                    ccextNode.SelectedImageIndex = 6
                    ccontentnode.Nodes.Add(ccextNode)

                    ' Complex content extension passes its particle to DecodeParticle with the
                    ' extension node as parent.
                    DecodeParticle(ccextension, ccextNode)

                    ' The Else branch is needed here too, because the reflection pass does not
                    ' reach the extension's Attributes.
                    For Each attElement As XmlSchemaObject In ccextension.Attributes
                        If InStr(attElement.GetType.ToString, "XmlSchemaAttributeGroupRef") > 0 Then
                            Dim attGroup As TreeNode = New TreeNode("AttributeGroupRef")
                            attGroup.Tag = attElement
                            attGroup.ImageIndex = 12
                            attGroup.SelectedImageIndex = 12
                            ccextNode.Nodes.Add(attGroup)

                            Dim annotationAttGroup As XmlSchemaAnnotation = CObj(attElement).Annotation

                            If annotationAttGroup IsNot Nothing Then DecodeSchema2(annotationAttGroup, attGroup)

                        Else
                            DecodeSchema2(attElement, ccextNode)

                        End If
                    Next
                ElseIf ccrestriction IsNot Nothing Then
                    Dim ccrestNode As TreeNode = New TreeNode("ComplexContentRestriction")
                    ccrestNode.Tag = ccrestriction
                    ccrestNode.ImageIndex = 6
                    ccrestNode.SelectedImageIndex = 6
                    ccontentnode.Nodes.Add(ccrestNode)

                    ' The restriction's particle goes to DecodeParticle before its attributes, so
                    ' any such nodes come first.
                    DecodeParticle(ccrestriction, ccrestNode)

                    ' Group references get an "AttributeGroupRef" node; every other entry is
                    ' decoded by the general recursion under the restriction node.
                    For Each attElement As XmlSchemaObject In ccrestriction.Attributes
                        If InStr(attElement.GetType.ToString, "XmlSchemaAttributeGroupRef") > 0 Then
                            Dim attGroup As TreeNode = New TreeNode("AttributeGroupRef")
                            attGroup.Tag = attElement
                            attGroup.ImageIndex = 12
                            attGroup.SelectedImageIndex = 12
                            ccrestNode.Nodes.Add(attGroup)

                            Dim annotationAttGroup As XmlSchemaAnnotation = CObj(attElement).Annotation

                            If annotationAttGroup IsNot Nothing Then DecodeSchema2(annotationAttGroup, attGroup)

                        Else
                            DecodeSchema2(attElement, ccrestNode)

                        End If
                    Next
                End If
            End If

        ElseIf fac IsNot Nothing Then
            ' The label is the facet's class name with the namespace prefix removed. Example:
            ' "System.Xml.Schema.XmlSchemaMaxLengthFacet" becomes "XmlSchemaMaxLengthFacet".
            ret = New TreeNode(Replace(fac.GetType.ToString, "System.Xml.Schema.", ""))
            ret.Tag = fac
            ret.ImageIndex = 5
            ret.SelectedImageIndex = 5
            node.Nodes.Add(ret)

            Dim annCaracteristics As XmlSchemaAnnotation = fac.Annotation
            If annCaracteristics IsNot Nothing Then DecodeSchema2(annCaracteristics, ret)

        ElseIf co IsNot Nothing Then
            ' A choice gets no node of its own. ret is still the parent, so its annotation and
            ' items appear directly under it. Example: a choice of elements a and b inside an
            ' element puts a and b straight under the parent.
            Dim annotationCh As XmlSchemaAnnotation = co.Annotation
            If annotationCh IsNot Nothing Then DecodeSchema2(annotationCh, ret)

            ' These items are walked here. The reflection pass is then switched off for a choice
            ' through the co Is Nothing test, which keeps Items from being added a second time.
            For Each element As XmlSchemaObject In co.Items
                DecodeSchema2(element, ret)
            Next

        ElseIf gr IsNot Nothing Then
            ret = New TreeNode(gr.Name)
            ret.Tag = gr
            ret.ImageIndex = 2
            ret.SelectedImageIndex = 2
            node.Nodes.Add(ret)

            ' DecodeParticle receives the group itself, with the group node as parent.
            DecodeParticle(gr, ret)

        ElseIf ag IsNot Nothing Then
            ' The attribute group's Attributes collection is added under this node by the
            ' reflection pass, after the annotation and any-attribute children below.
            ret = New TreeNode(ag.Name)
            ret.Tag = ag
            ret.ImageIndex = 2
            ret.SelectedImageIndex = 2
            node.Nodes.Add(ret)

            Dim annotationAttGroup As XmlSchemaAnnotation = ag.Annotation
            If annotationAttGroup IsNot Nothing Then DecodeSchema2(annotationAttGroup, ret)

            Dim anyAttGroup As XmlSchemaAnyAttribute = ag.AnyAttribute
            ' The wildcard recurses into the AnyAttribute branch and gets its own "AnyAttribute"
            ' node.
            If anyAttGroup IsNot Nothing Then DecodeSchema2(anyAttGroup, ret)


        ElseIf any IsNot Nothing Then
            ret = New TreeNode("Any")
            ret.Tag = any
            ret.ImageIndex = 9
            ret.SelectedImageIndex = 9
            node.Nodes.Add(ret)

            ' Wildcards show only their annotation; namespace and processing settings stay in the
            ' Tag object.
            Dim annCaracteristics As XmlSchemaAnnotation = any.Annotation
            If annCaracteristics IsNot Nothing Then DecodeSchema2(annCaracteristics, ret)

        ElseIf ab IsNot Nothing Then
            ret = New TreeNode("AnyAttribute")
            ret.Tag = ab
            ret.ImageIndex = 9
            ret.SelectedImageIndex = 9
            node.Nodes.Add(ret)

            Dim annCaracteristics As XmlSchemaAnnotation = ab.Annotation
            If annCaracteristics IsNot Nothing Then DecodeSchema2(annCaracteristics, ret)

        ElseIf im IsNot Nothing Then
            ' Import and include add only a labelled node and their annotation; the referenced
            ' schema is not loaded or walked here.
            ret = New TreeNode("Import")
            ret.Tag = im
            ret.ImageIndex = 7
            ret.SelectedImageIndex = 7
            node.Nodes.Add(ret)

            Dim annImport As XmlSchemaAnnotation = im.Annotation
            If annImport IsNot Nothing Then DecodeSchema2(annImport, ret)

        ElseIf inc IsNot Nothing Then
            ret = New TreeNode("Include")
            ret.Tag = inc
            ret.ImageIndex = 7
            ret.SelectedImageIndex = 7
            node.Nodes.Add(ret)

            Dim annInclude As XmlSchemaAnnotation = inc.Annotation
            If annInclude IsNot Nothing Then DecodeSchema2(annInclude, ret)

        ElseIf un IsNot Nothing Then
            ' The identity constraints unique, key and keyref are labelled with their Name. The
            ' Selector is added first, then the annotation, and the reflection pass adds each
            ' Fields entry under the default "Field" label. Example: a key with two fields shows
            ' "Selector", the annotation, "Field", "Field".
            ret = New TreeNode(un.Name)
            ret.Tag = un
            ret.ImageIndex = 7
            ret.SelectedImageIndex = 7
            node.Nodes.Add(ret)

            Dim unSelector As XmlSchemaXPath = un.Selector
            ' Passing "Selector" as nodeName is the only way an XPath node gets a label other than
            ' "Field".
            If unSelector IsNot Nothing Then DecodeSchema2(unSelector, ret, "Selector")

            Dim annUn As XmlSchemaAnnotation = un.Annotation
            If annUn IsNot Nothing Then DecodeSchema2(annUn, ret)

        ElseIf key IsNot Nothing Then
            ret = New TreeNode(key.Name)
            ret.Tag = key
            ret.ImageIndex = 7
            ret.SelectedImageIndex = 7
            node.Nodes.Add(ret)

            Dim keySelector As XmlSchemaXPath = key.Selector
            If keySelector IsNot Nothing Then DecodeSchema2(keySelector, ret, "Selector")

            Dim annKey As XmlSchemaAnnotation = key.Annotation
            If annKey IsNot Nothing Then DecodeSchema2(annKey, ret)

        ElseIf ref IsNot Nothing Then
            ret = New TreeNode(ref.Name)
            ret.Tag = ref
            ret.ImageIndex = 7
            ret.SelectedImageIndex = 7
            node.Nodes.Add(ret)

            Dim refSelector As XmlSchemaXPath = ref.Selector
            If refSelector IsNot Nothing Then DecodeSchema2(refSelector, ret, "Selector")

            Dim annRef As XmlSchemaAnnotation = ref.Annotation
            If annRef IsNot Nothing Then DecodeSchema2(annRef, ret)

        ElseIf xp IsNot Nothing Then
            ' IIf evaluates both arguments, which is harmless here because both are plain strings.
            ret = New TreeNode(IIf(nodeName = "", "Field", nodeName))
            ret.Tag = xp
            ret.ImageIndex = 9
            ret.SelectedImageIndex = 9
            node.Nodes.Add(ret)

            Dim annXp As XmlSchemaAnnotation = xp.Annotation
            If annXp IsNot Nothing Then DecodeSchema2(annXp, ret)

        ElseIf nt IsNot Nothing Then
            ' Notations are labelled by Name and show only their annotation as a child.
            ret = New TreeNode(nt.Name)
            ret.Tag = nt
            ret.ImageIndex = 3
            ret.SelectedImageIndex = 3
            node.Nodes.Add(ret)

            Dim annNt As XmlSchemaAnnotation = nt.Annotation
            If annNt IsNot Nothing Then DecodeSchema2(annNt, ret)

        ElseIf rd IsNot Nothing Then
            ' Redefine adds only its node; its Items collection is filled in under it by the
            ' reflection pass.
            ret = New TreeNode("Redefine")
            ret.Tag = rd
            ret.ImageIndex = 3
            ret.SelectedImageIndex = 3
            node.Nodes.Add(ret)

        End If

        ' Every public property of type XmlSchemaObjectCollection on obj, unless obj is a choice
        ' whose items were added above, is walked, and its items
        ' are placed under ret. This is how schema Items and Includes, annotation Items,
        ' attributes, redefine Items and identity constraint Fields reach the tree. An object
        ' matching no branch, such as an XmlSchema, adds no node but still has its collections
        ' walked onto node.
        Dim properties() As PropertyInfo = obj.GetType().GetProperties()

        ' Properties are walked in whatever order GetProperties returns them, so the order among
        ' collection-derived children follows that order.
        For i As Integer = 0 To properties.Length - 1
            Dim prop As PropertyInfo = properties(i)
            ' The exact FullName comparison matches only properties declared as
            ' XmlSchemaObjectCollection; XmlSchemaObjectTable properties, such as the compiled
            ' tables on XmlSchema, are not walked.
            If prop.PropertyType.FullName = "System.Xml.Schema.XmlSchemaObjectCollection" AndAlso co Is Nothing Then
                Dim theCollection As XmlSchemaObjectCollection = DirectCast(prop.GetValue(obj, Nothing), XmlSchemaObjectCollection)
                For Each itCollection As XmlSchemaObject In theCollection
                    ' Items go under ret, which is node itself for an unmatched object, so an
                    ' XmlSchema root contributes its items directly to the node it is given.
                    DecodeSchema2(itCollection, ret)
                Next

            End If

        Next

        ' Callers use this to attach further children or to relabel the node, for example to
        ' "Simple Type".
        Return ret

    End Function

End Class
