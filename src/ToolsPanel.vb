' Sets the enabled state and visibility of a context menu's items for a tree whose nodes hold
' System.Xml.Schema objects in their Tag. The single method walks the top-level items by caption
' and gates most of them on a selected node plus the shared fields ឡᙃ and តᙃ. For the Add item it
' sorts the selected node's schema object into a numeric code and also gathers three flags. The
' submenu pass then reads that code and those flags, so classification must finish before any Add
' entry is shown or hidden. Items are matched by exact caption text, so an item whose caption
' matches no case keeps its previous state.
Imports System.Xml
Imports System.Xml.Schema

Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Changes only items already in menu and never adds or removes any. Top-level items are
    ''' handled by Text, and only the Add item's children are examined. Each call reads the
    ''' selection as it stands at that moment.
    ''' </summary>
    Private Sub UpdateContextMenu(ByVal menu As Menu)

        ' Any exception below is swallowed here and ends the loop early, so items not yet reached
        ' keep the Enabled and Visible values they had from earlier calls.
        Try
            ' The local tree refers to ᤅᙂ; the Add branch later reads ᤅᙂ.SelectedNode directly,
            ' which is the same node.
            Dim tree As TreeView = (ᤅᙂ)

            ' Only the direct children of menu are visited here; nested items are handled only
            ' beneath Add, further down.
            For Each menuItem As MenuItem In menu.MenuItems

                ' When ឡᙃ is False the Select Case is skipped and every top-level item is
                ' disabled, whatever its caption.
                If ឡᙃ Then

                    ' Captions must match exactly, including case; an item whose Text matches no
                    ' case is left as it was.
                    Select Case menuItem.Text
                        ' Properties, Cut, Copy and Add share one gate: a node is selected and តᙃ
                        ' equals 1. Paste and Delete each add one more condition.
                        Case "Properties"
                            menuItem.Enabled = (Not tree.SelectedNode Is Nothing) And តᙃ = 1
                        Case "Cut"
                            menuItem.Enabled = (Not tree.SelectedNode Is Nothing) And តᙃ = 1
                        Case "Copy"
                            menuItem.Enabled = (Not tree.SelectedNode Is Nothing) And តᙃ = 1
                        Case "Paste"
                            ' And evaluates both operands, so ឝᙃ.Length is read on every pass
                            ' through this case, even with no node selected. Paste stays enabled
                            ' only when that Length is above zero.
                            menuItem.Enabled = (Not tree.SelectedNode Is Nothing) And តᙃ = 1 And ឝᙃ.Length > 0
                        Case "Delete"
                            ' Delete is blocked for the tree's root.
                            menuItem.Enabled = (Not tree.SelectedNode Is Nothing) And តᙃ = 1 AndAlso tree.SelectedNode IsNot tree.Nodes(0)
                        ' Besides enabling Add, this branch decides which of its submenu entries
                        ' appear for the selected node.
                        Case "Add"

                            '
                            'Check the options of Add Menu submenus
                            '

                            'The add menu should be active if the previos condition is satisfied
                            menuItem.Enabled = (Not tree.SelectedNode Is Nothing) And តᙃ = 1

                            ' Submenu visibility is recomputed only while Add is enabled;
                            ' otherwise the entries keep the visibility left by the last call that
                            ' reached this point.
                            If menuItem.Enabled Then

                                'Get the type of the node to check wich sub-menu has to bee enabled
                                Dim nodeType As Integer = 0
                                ' selectorCount becomes 1 once a Unique, Key or Keyref node
                                ' already has a selector, which hides the Selector entry below.
                                Dim selectorCount As Integer = 0
                                ' canAnnotate starts True and is overwritten by aez(schemaObject)
                                ' for most node types. Documentation, AppInfo, the schema root and
                                ' any unmatched class keep True, Annotation forces False and
                                ' Redefine sets True without calling aez.
                                Dim canAnnotate As Boolean = True
                                ' anyAttributeCount becomes 1 when a complex type or attribute
                                ' group already carries an AnyAttribute, which hides New
                                ' AnyAttribute.
                                Dim anyAttributeCount As Integer = 0

                                ' Classification gives nodeType a base code from 1 to 35 for each
                                ' schema class. For elements, attributes, complex types, simple
                                ' types and groups it may refine that into a three-digit code
                                ' based on their content. nodeType stays 0 for a class that no
                                ' case names.
                                Try
                                    ' A Tag that is not an XmlSchemaObject makes this cast throw,
                                    ' and a Tag of Nothing makes the GetType call on the next line
                                    ' throw. Both paths land in the Catch that leaves the method.
                                    Dim schemaObject As XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, XmlSchemaObject)
                                    ' GetType returns the runtime class, so matching uses its full
                                    ' name. Apart from the Facet test, a subclass of one of these
                                    ' schema classes matches none of the exact names below.
                                    Dim typeName As String = schemaObject.GetType.ToString
                                    ' Select Case takes the first matching Case from the top, so
                                    ' the Facet test only sees names that the earlier cases did
                                    ' not claim.
                                    Select Case typeName
                                        'Schema, Element, Attribute, ComplexType, SimpleType, Group, AttributeGroup, ComplexContent Restriction, Facets, Sequence, Choice, All, Any, AnyAttribute, Unique, keyref, Include, Notation, Redefine, 
                                        Case "System.Xml.Schema.XmlSchema"
                                            ' Code 1, the schema root, is what Import, Include,
                                            ' Notation and Redefine test for; together with 35 it
                                            ' also unlocks New Group, New AttributeGroup and New
                                            ' ComplexType.
                                            nodeType = 1

                                        Case "System.Xml.Schema.XmlSchemaElement"
                                            ' An element with no inline type keeps code 2, the
                                            ' only code that New Unique, New Key and New Key
                                            ' Reference accept.
                                            nodeType = 2
                                            Dim element As XmlSchemaElement = CType(schemaObject, XmlSchemaElement)
                                            ' aez receives the raw schemaObject in every case that
                                            ' calls it; its result alone decides whether the
                                            ' Annotation entry is enabled.
                                            canAnnotate = aez(schemaObject)

                                            Dim elementSimpleType As XmlSchemaSimpleType = Nothing
                                            Dim elementComplexType As XmlSchemaComplexType = Nothing

                                            ' Each cast below throws when SchemaType holds the
                                            ' other class; the exception is swallowed and that
                                            ' variable stays Nothing. Casting Nothing gives
                                            ' Nothing, so an element without an inline type leaves
                                            ' both variables empty. For example, a complex
                                            ' SchemaType makes the first cast throw and the second
                                            ' succeed, which gives 202.
                                            Try
                                                elementSimpleType = CType(element.SchemaType, XmlSchemaSimpleType)
                                            Catch ex As Exception
                                            End Try

                                            Try
                                                elementComplexType = CType(element.SchemaType, XmlSchemaComplexType)
                                            Catch ex As Exception
                                            End Try

                                            ' The simple type is tested first, though at most one
                                            ' cast can succeed. Codes 201 and 202 fall outside
                                            ' every range the submenu checks use, so an element
                                            ' with an inline type of either kind shows none of the
                                            ' entries tested below; only Annotation still varies.
                                            If elementSimpleType IsNot Nothing Then
                                                'If the schemaType property is set to simpletype then disable adding new complextype
                                                nodeType = 201
                                            ElseIf elementComplexType IsNot Nothing Then
                                                'If the schemaType is complextype then disable adding new simpletype
                                                nodeType = 202
                                            End If

                                        Case "System.Xml.Schema.XmlSchemaAttribute"
                                            ' An attribute with no simple type from either
                                            ' property keeps code 3. That code offers New
                                            ' SimpleType but not New ComplexType, because that
                                            ' entry needs a code below 3.
                                            nodeType = 3
                                            Dim attribute As XmlSchemaAttribute = CType(schemaObject, XmlSchemaAttribute)
                                            canAnnotate = aez(schemaObject)

                                            Dim attributeSimpleType As XmlSchemaSimpleType = Nothing

                                            ' AttributeType is typed Object, so this cast throws
                                            ' for any value that is not a simple type, and the
                                            ' exception is swallowed.
                                            Try
                                                attributeSimpleType = CType(attribute.AttributeType, XmlSchemaSimpleType)
                                            Catch ex As Exception
                                            End Try

                                            If attributeSimpleType IsNot Nothing Then
                                                'If the attributeType property is set to simpletype then disable adding new complextype
                                                nodeType = 301
                                            End If

                                            ' The second lookup reuses the same variable. If
                                            ' SchemaType is Nothing the variable is cleared, but a
                                            ' 301 already set from AttributeType is not undone, so
                                            ' either source alone yields 301.
                                            Try
                                                attributeSimpleType = attribute.SchemaType
                                            Catch ex As Exception
                                            End Try

                                            ' Like the element codes, 301 matches no entry below,
                                            ' so such an attribute shows only Annotation.
                                            If attributeSimpleType IsNot Nothing Then
                                                'If the schemaType property is set to simpletype then disable adding a new simpletype element
                                                nodeType = 301
                                            End If

                                        Case "System.Xml.Schema.XmlSchemaComplexType"
                                            ' A complex type with neither a particle nor a content
                                            ' model keeps code 4. New Sequence, New Choice and New
                                            ' All require exactly 4, so they disappear once either
                                            ' a particle or a content model is present.
                                            nodeType = 4
                                            Dim complexType As XmlSchemaComplexType = CType(schemaObject, XmlSchemaComplexType)
                                            canAnnotate = aez(schemaObject)

                                            Dim complexAnyAttribute As XmlSchemaAnyAttribute = complexType.AnyAttribute
                                            If complexAnyAttribute IsNot Nothing Then
                                                'If the complextype has an anyattribute element only can go more anyattribute
                                                anyAttributeCount = 1
                                            End If

                                            Dim complexSequence As XmlSchemaSequence = Nothing
                                            Dim complexChoice As XmlSchemaChoice = Nothing
                                            Dim complexAll As XmlSchemaAll = Nothing

                                            ' The three casts probe Particle's class the same way
                                            ' as for elements: each wrong-class cast throws and is
                                            ' swallowed, and Nothing casts to Nothing, so at most
                                            ' one variable ends up set.
                                            Try
                                                complexSequence = CType(complexType.Particle, XmlSchemaSequence)
                                            Catch ex As Exception
                                            End Try

                                            Try
                                                complexChoice = CType(complexType.Particle, XmlSchemaChoice)
                                            Catch ex As Exception
                                            End Try

                                            Try
                                                complexAll = CType(complexType.Particle, XmlSchemaAll)
                                            Catch ex As Exception
                                            End Try

                                            ' The checks run sequence, then choice, then all, and
                                            ' set 401 to 403. These codes sit in 401 to 410, which
                                            ' keeps New SimpleContent and New ComplexContent
                                            ' visible while still counting as a complex type for
                                            ' attributes and AnyAttribute.
                                            If complexSequence IsNot Nothing Then
                                                'The sequence element can be with Choice, Sequence, or Any
                                                nodeType = 401
                                            ElseIf complexChoice IsNot Nothing Then
                                                'The Choice element can be with Choice, Sequence, or Any
                                                nodeType = 402
                                            ElseIf complexAll IsNot Nothing Then
                                                'The All element can be with Choice, Sequence, or Any
                                                nodeType = 403
                                            End If

                                            Dim complexContent As XmlSchemaComplexContent = Nothing
                                            Dim simpleContent As XmlSchemaSimpleContent = Nothing

                                            ' ContentModel is probed after Particle and overwrites
                                            ' its code, so a type carrying both ends with 411 or
                                            ' 412.
                                            Try
                                                complexContent = CType(complexType.ContentModel, XmlSchemaComplexContent)
                                            Catch ex As Exception
                                            End Try

                                            Try
                                                simpleContent = CType(complexType.ContentModel, XmlSchemaSimpleContent)
                                            Catch ex As Exception
                                            End Try

                                            ' 411 and 412 still lie within 401 to 499, so New
                                            ' Attribute and New AnyAttribute stay offered, but
                                            ' they fall outside 401 to 410 and so hide New
                                            ' SimpleContent and New ComplexContent. For example, a
                                            ' type with a sequence gets 401 and shows both content
                                            ' entries, while one with complexContent gets 411 and
                                            ' shows neither.
                                            If complexContent IsNot Nothing Then
                                                'The content model is complexcontent 
                                                nodeType = 411
                                            ElseIf simpleContent IsNot Nothing Then
                                                'The content model is simplecontent 
                                                nodeType = 412
                                            End If

                                        Case "System.Xml.Schema.XmlSchemaSimpleType"
                                            ' A simple type with no content keeps 5, the only code
                                            ' that offers New SimpleTypeUnion and New
                                            ' SimpleTypeList, and one of three codes that offer
                                            ' New Restriction.
                                            nodeType = 5
                                            Dim simpleType As XmlSchemaSimpleType = CType(schemaObject, XmlSchemaSimpleType)
                                            canAnnotate = aez(schemaObject)

                                            Dim restriction As XmlSchemaSimpleTypeRestriction = Nothing
                                            ' Content is probed three times, one cast per class;
                                            ' wrong-class casts throw and are swallowed, leaving
                                            ' the variable Nothing.
                                            Try
                                                restriction = CType(simpleType.Content, XmlSchemaSimpleTypeRestriction)
                                            Catch ex As Exception
                                            End Try

                                            Dim union As XmlSchemaSimpleTypeUnion = Nothing
                                            Try
                                                union = CType(simpleType.Content, XmlSchemaSimpleTypeUnion)
                                            Catch ex As Exception
                                            End Try

                                            Dim list As XmlSchemaSimpleTypeList = Nothing
                                            Try
                                                list = CType(simpleType.Content, XmlSchemaSimpleTypeList)
                                            Catch ex As Exception
                                            End Try

                                            ' Restriction is tested before list and union, in a
                                            ' different order from the probes above. Any of 501 to
                                            ' 503 hides every entry that tests for 5.
                                            If restriction IsNot Nothing Then
                                                'The content of simpletype element can be restriction, union or list
                                                nodeType = 501
                                            ElseIf list IsNot Nothing Then
                                                'The content of simpletype element can be restriction, union or list
                                                nodeType = 502
                                            ElseIf union IsNot Nothing Then
                                                'The content of simpletype element can be restriction, union or list
                                                nodeType = 503
                                            End If

                                        Case "System.Xml.Schema.XmlSchemaGroup"
                                            ' A group with no particle keeps 6, which New
                                            ' Sequence, New Choice and New All accept; the codes
                                            ' 601 to 603 match no entry below.
                                            nodeType = 6
                                            Dim group As XmlSchemaGroup = CType(schemaObject, XmlSchemaGroup)
                                            canAnnotate = aez(schemaObject)

                                            Dim groupSequence As XmlSchemaSequence = Nothing
                                            Dim groupChoice As XmlSchemaChoice = Nothing
                                            Dim groupAll As XmlSchemaAll = Nothing

                                            ' Particle is probed as it is for a complex type, and
                                            ' each failed cast leaves its variable Nothing.
                                            Try
                                                groupSequence = CType(group.Particle, XmlSchemaSequence)
                                            Catch ex As Exception
                                            End Try

                                            Try
                                                groupChoice = CType(group.Particle, XmlSchemaChoice)
                                            Catch ex As Exception
                                            End Try

                                            Try
                                                groupAll = CType(group.Particle, XmlSchemaAll)
                                            Catch ex As Exception
                                            End Try

                                            If groupSequence IsNot Nothing Then
                                                'The group Particle can be a sequence
                                                nodeType = 601
                                            ElseIf groupChoice IsNot Nothing Then
                                                'The group Particle can be a Choice
                                                nodeType = 602
                                            ElseIf groupAll IsNot Nothing Then
                                                'The group Particle can be a All
                                                nodeType = 603
                                            End If

                                        Case "System.Xml.Schema.XmlSchemaAttributeGroup"
                                            ' The attribute group code stays 7 in every case; the
                                            ' AnyAttribute check only sets the flag and leaves the
                                            ' code alone.
                                            nodeType = 7
                                            Dim attributeGroup As XmlSchemaAttributeGroup = CType(schemaObject, XmlSchemaAttributeGroup)
                                            Dim groupAnyAttribute As XmlSchemaAnyAttribute = attributeGroup.AnyAttribute
                                            If groupAnyAttribute IsNot Nothing Then
                                                'If the attribute group has an anyattribute element do not add another one
                                                anyAttributeCount = 1
                                            End If
                                            canAnnotate = aez(schemaObject)

                                        ' When the type name contains Facet, the If returns
                                        ' typeName itself, so this Case matches. Otherwise it
                                        ' yields Nothing and the Case is passed over for any real
                                        ' class name. Every facet class gets code 8, which no
                                        ' submenu entry tests for, so only Annotation varies for
                                        ' facets.
                                        Case If(InStr(typeName, "Facet") > 0, typeName, Nothing)
                                            'All the facets must have the same behavior
                                            nodeType = 8
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaSequence"
                                            'Sequence
                                            nodeType = 9
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaChoice"
                                            'Choice
                                            nodeType = 10
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaAll"
                                            'All
                                            nodeType = 11
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaSimpleTypeRestriction"
                                            'Restriction of SimpleType Element
                                            nodeType = 12
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaSimpleTypeUnion"
                                            'Union of SimpleType Element
                                            nodeType = 13
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaSimpleTypeList"
                                            'List of SimpleType Element
                                            nodeType = 14
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaAnnotation"
                                            'Annotation
                                            nodeType = 15
                                            ' An annotation cannot itself be annotated; its code
                                            ' 15 is what the Documentation and AppInfo entries
                                            ' test for.
                                            canAnnotate = False

                                        ' Documentation and AppInfo skip aez, so canAnnotate stays
                                        ' at its initial True for them.
                                        Case "System.Xml.Schema.XmlSchemaDocumentation"
                                            'Documentation
                                            nodeType = 16

                                        Case "System.Xml.Schema.XmlSchemaAppInfo"
                                            'AppInfo
                                            nodeType = 17

                                        Case "System.Xml.Schema.XmlSchemaAny"
                                            'Any
                                            nodeType = 18
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaAnyAttribute"
                                            'AnyAttribute
                                            nodeType = 19
                                            canAnnotate = aez(schemaObject)

                                        ' Codes 20 and 21 offer New Restriction and New Extension.
                                        Case "System.Xml.Schema.XmlSchemaSimpleContent"
                                            'SimpleContent of Complex Type 
                                            nodeType = 20
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaComplexContent"
                                            'ComplexContent of Complex Type 
                                            nodeType = 21
                                            canAnnotate = aez(schemaObject)

                                        ' Codes 22 to 25 are extension and restriction nodes under
                                        ' simple or complex content. Each offers New Attribute,
                                        ' New AnyAttribute and AttributeGroup Reference. 23 and 25
                                        ' also offer Group Reference, and 24 offers New SimpleType
                                        ' and New Facet.
                                        Case "System.Xml.Schema.XmlSchemaSimpleContentExtension"
                                            'SimpleContent Extension of Complex Type 
                                            nodeType = 22
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaComplexContentExtension"
                                            'Complex Content Extension of Complex Type 
                                            nodeType = 23
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaSimpleContentRestriction"
                                            'Restriction of Simple Content of Complex Type 
                                            nodeType = 24
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaComplexContentRestriction"
                                            'Restriction of Complex Content of Complex Type 
                                            nodeType = 25
                                            canAnnotate = aez(schemaObject)

                                        ' Codes 26 and 27 match no entry below, so only Annotation
                                        ' varies for references.
                                        Case "System.Xml.Schema.XmlSchemaGroupRef"
                                            'Group Reference
                                            nodeType = 26
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaAttributeGroupRef"
                                            'Attribute Group Reference
                                            nodeType = 27
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaUnique"
                                            'Unique
                                            nodeType = 28
                                            ' Unique, Key and Keyref share codes 28 to 30 for New
                                            ' Field and Selector; a selector that is already
                                            ' present sets the flag, so Selector is offered only
                                            ' while none exists.
                                            Dim unique As XmlSchemaUnique = CType(schemaObject, XmlSchemaUnique)
                                            Dim uniqueSelector As XmlSchemaXPath = unique.Selector
                                            If uniqueSelector IsNot Nothing Then
                                                'If the unique of key has a selector then it have to be just ONE in the child node
                                                selectorCount = 1
                                            End If
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaKey"
                                            'Key
                                            nodeType = 29
                                            Dim key As XmlSchemaKey = CType(schemaObject, XmlSchemaKey)
                                            Dim keySelector As XmlSchemaXPath = key.Selector
                                            If keySelector IsNot Nothing Then
                                                'If the unique of key has a selector then it have to be just ONE in the child node
                                                selectorCount = 1
                                            End If
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaKeyref"
                                            'KeyRef
                                            nodeType = 30
                                            Dim keyRef As XmlSchemaKeyref = CType(schemaObject, XmlSchemaKeyref)
                                            Dim keyRefSelector As XmlSchemaXPath = keyRef.Selector
                                            If keyRefSelector IsNot Nothing Then
                                                'If there are selector or field, then it has to be just ONE In the child node
                                                selectorCount = 1
                                            End If
                                            canAnnotate = aez(schemaObject)

                                        ' Code 31 covers both selector and field, since both are
                                        ' XmlSchemaXPath; it matches no entry below.
                                        Case "System.Xml.Schema.XmlSchemaXPath"
                                            'Selector or field
                                            nodeType = 31
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaImport"
                                            'Import
                                            nodeType = 32
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaInclude"
                                            'Include
                                            nodeType = 33
                                            canAnnotate = aez(schemaObject)

                                        Case "System.Xml.Schema.XmlSchemaNotation"
                                            'Notation
                                            nodeType = 34
                                            canAnnotate = aez(schemaObject)

                                        ' Redefine shares with the root the New ComplexType, New
                                        ' SimpleType, New Group and New AttributeGroup entries.
                                        Case "System.Xml.Schema.XmlSchemaRedefine"
                                            'Redefine
                                            nodeType = 35
                                            canAnnotate = True

                                    End Select
                                Catch ex As Exception
                                    ' Leaving here skips the submenu pass and every later
                                    ' top-level item, so all of them keep their previous state.
                                    Exit Sub
                                End Try

                                'Check which child nodes the selected node allows
                                For Each subItem As MenuItem In menuItem.MenuItems
                                    ' Entries are shown or hidden through Visible, except
                                    ' Annotation, which is greyed through Enabled; unmatched
                                    ' captions are untouched. The SelectedNode test repeats a
                                    ' condition already true here, because Add is enabled only
                                    ' with a node selected.
                                    Select Case subItem.Text
                                        Case "New Element"
                                            'New element
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1 Or (nodeType > 8 And nodeType < 12))
                                        Case "New Attribute"
                                            'New attribute
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1 Or nodeType = 4 Or (nodeType > 400 And nodeType < 500) Or nodeType = 7 Or nodeType = 22 Or nodeType = 23 Or nodeType = 24 Or nodeType = 25)
                                        Case "New ComplexType"
                                            'New ComplexType
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType < 3 Or nodeType = 35)
                                        Case "New SimpleType"
                                            'New SimpleType
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType < 4 Or (nodeType > 11 And nodeType < 15) Or nodeType = 24 Or nodeType = 35)
                                        Case "New Group"
                                            'New group
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1 Or nodeType = 35)
                                        Case "New AttributeGroup"
                                            'New AttributeGroup
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1 Or nodeType = 35)
                                        Case "New Facet"
                                            'New Facet
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 12) Or (nodeType = 24)
                                        Case "New Any"
                                            'Just if the node is sequence or choice
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 9 Or nodeType = 10)
                                        Case "New AnyAttribute"
                                            'Just if the node is complextype or attributegroup or... and if the number of anyattribute is lesss than 1
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And anyAttributeCount = 0 And (nodeType = 7 Or nodeType = 4 Or (nodeType > 400 And nodeType < 500) Or nodeType = 22 Or nodeType = 23 Or nodeType = 24 Or nodeType = 25)
                                        Case "New Sequence"
                                            'New Sequence
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 4 Or nodeType = 6)
                                        Case "New Choice"
                                            'New Choice
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 4 Or nodeType = 6)
                                        Case "New All"
                                            'New All
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 4 Or nodeType = 6)
                                        Case "New Restriction"
                                            'New Restriction
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 5 Or nodeType = 20 Or nodeType = 21)
                                        Case "New SimpleTypeUnion"
                                            'New SimpleTypeUnion
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 5)
                                        Case "New SimpleTypeList"
                                            'New SimpleTypeList
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 5)
                                        Case "New SimpleContent"
                                            'New SimpleContent
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 4 Or (nodeType > 400 And nodeType < 411))
                                        Case "New ComplexContent"
                                            'New ComplexContent
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 4 Or (nodeType > 400 And nodeType < 411))
                                        Case "New Extension"
                                            'New Extension
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 20 Or nodeType = 21)
                                        Case "Group Reference"
                                            'Group Reference
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 4 Or nodeType = 9 Or nodeType = 10 Or nodeType = 23 Or nodeType = 25)
                                        Case "AttributeGroup Reference"
                                            'AttributeGroup Reference
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 4 Or nodeType = 22 Or nodeType = 23 Or nodeType = 24 Or nodeType = 25)
                                        Case "Import"
                                            'Import
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1)
                                        Case "Include"
                                            'Include
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1)
                                        Case "Notation"
                                            'Notation
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1)
                                        Case "New Unique"
                                            'New Unique
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 2)
                                        Case "New Key"
                                            'New Key
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 2)
                                        Case "New Key Reference"
                                            'New Key Reference
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 2)
                                        Case "New Field"
                                            'New Field
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 28 Or nodeType = 29 Or nodeType = 30)
                                        Case "Selector"
                                            'Selector
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (selectorCount = 0) And (nodeType = 28 Or nodeType = 29 Or nodeType = 30)
                                        Case "Redefine"
                                            'Redefine
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 1)
                                        Case "Annotation"
                                            'Annotation
                                            subItem.Enabled = (Not tree.SelectedNode Is Nothing) And (canAnnotate)
                                        Case "Documentation"
                                            'Documentation
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 15)
                                        Case "AppInfo"
                                            'AppInfo
                                            subItem.Visible = (Not tree.SelectedNode Is Nothing) And (nodeType = 15)
                                    End Select
                                Next
                            End If

                    End Select
                Else
                    menuItem.Enabled = False
                End If
            Next
            tree = Nothing
        Catch ex As Exception
        End Try
    End Sub

End Class
