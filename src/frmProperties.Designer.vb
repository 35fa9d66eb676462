Partial Public Class frmProperties
    Inherits System.Windows.Forms.Form
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Components Is Nothing) Then
                Components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private Components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbTypes As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProperties))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbTypes = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = resources.GetString("Label1.AccessibleDescription")
        Me.Label1.AccessibleName = resources.GetString("Label1.AccessibleName")
        Me.Label1.Anchor = CType(resources.GetObject("Label1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = CType(resources.GetObject("Label1.AutoSize"), Boolean)
        Me.Label1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = CType(resources.GetObject("Label1.Dock"), System.Windows.Forms.DockStyle)
        Me.Label1.Enabled = CType(resources.GetObject("Label1.Enabled"), Boolean)
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Font = CType(resources.GetObject("Label1.Font"), System.Drawing.Font)
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = CType(resources.GetObject("Label1.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label1.ImageIndex = CType(resources.GetObject("Label1.ImageIndex"), Integer)
        Me.Label1.ImeMode = CType(resources.GetObject("Label1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label1.Location = CType(resources.GetObject("Label1.Location"), System.Drawing.Point)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = CType(resources.GetObject("Label1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label1.Size = CType(resources.GetObject("Label1.Size"), System.Drawing.Size)
        Me.Label1.TabIndex = CType(resources.GetObject("Label1.TabIndex"), Integer)
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = CType(resources.GetObject("Label1.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label1.Visible = CType(resources.GetObject("Label1.Visible"), Boolean)
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = resources.GetString("Label2.AccessibleDescription")
        Me.Label2.AccessibleName = resources.GetString("Label2.AccessibleName")
        Me.Label2.Anchor = CType(resources.GetObject("Label2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = CType(resources.GetObject("Label2.AutoSize"), Boolean)
        Me.Label2.Dock = CType(resources.GetObject("Label2.Dock"), System.Windows.Forms.DockStyle)
        Me.Label2.Enabled = CType(resources.GetObject("Label2.Enabled"), Boolean)
        Me.Label2.Font = CType(resources.GetObject("Label2.Font"), System.Drawing.Font)
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = CType(resources.GetObject("Label2.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label2.ImageIndex = CType(resources.GetObject("Label2.ImageIndex"), Integer)
        Me.Label2.ImeMode = CType(resources.GetObject("Label2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label2.Location = CType(resources.GetObject("Label2.Location"), System.Drawing.Point)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = CType(resources.GetObject("Label2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label2.Size = CType(resources.GetObject("Label2.Size"), System.Drawing.Size)
        Me.Label2.TabIndex = CType(resources.GetObject("Label2.TabIndex"), Integer)
        Me.Label2.Text = resources.GetString("Label2.Text")
        Me.Label2.TextAlign = CType(resources.GetObject("Label2.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label2.Visible = CType(resources.GetObject("Label2.Visible"), Boolean)
        '
        'cbTypes
        '
        Me.cbTypes.AccessibleDescription = resources.GetString("cbTypes.AccessibleDescription")
        Me.cbTypes.AccessibleName = resources.GetString("cbTypes.AccessibleName")
        Me.cbTypes.Anchor = CType(resources.GetObject("cbTypes.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cbTypes.BackgroundImage = CType(resources.GetObject("cbTypes.BackgroundImage"), System.Drawing.Image)
        Me.cbTypes.Dock = CType(resources.GetObject("cbTypes.Dock"), System.Windows.Forms.DockStyle)
        Me.cbTypes.Enabled = CType(resources.GetObject("cbTypes.Enabled"), Boolean)
        Me.cbTypes.Font = CType(resources.GetObject("cbTypes.Font"), System.Drawing.Font)
        Me.cbTypes.ImeMode = CType(resources.GetObject("cbTypes.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cbTypes.IntegralHeight = CType(resources.GetObject("cbTypes.IntegralHeight"), Boolean)
        Me.cbTypes.ItemHeight = CType(resources.GetObject("cbTypes.ItemHeight"), Integer)
        Me.cbTypes.Location = CType(resources.GetObject("cbTypes.Location"), System.Drawing.Point)
        Me.cbTypes.MaxDropDownItems = CType(resources.GetObject("cbTypes.MaxDropDownItems"), Integer)
        Me.cbTypes.MaxLength = CType(resources.GetObject("cbTypes.MaxLength"), Integer)
        Me.cbTypes.Name = "cbTypes"
        Me.cbTypes.RightToLeft = CType(resources.GetObject("cbTypes.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cbTypes.Size = CType(resources.GetObject("cbTypes.Size"), System.Drawing.Size)
        Me.cbTypes.TabIndex = CType(resources.GetObject("cbTypes.TabIndex"), Integer)
        Me.cbTypes.Text = resources.GetString("cbTypes.Text")
        Me.cbTypes.Visible = CType(resources.GetObject("cbTypes.Visible"), Boolean)
        Me.cbTypes.Items.Add("xs:anyType")
        Me.cbTypes.Items.Add("xs:anySimpleType")
        Me.cbTypes.Items.Add("xs:anyURI")
        Me.cbTypes.Items.Add("xs:base64Binary")
        Me.cbTypes.Items.Add("xs:boolean")
        Me.cbTypes.Items.Add("xs:byte")
        Me.cbTypes.Items.Add("xs:date")
        Me.cbTypes.Items.Add("xs:dateTime")
        Me.cbTypes.Items.Add("xs:decimal")
        Me.cbTypes.Items.Add("xs:double")
        Me.cbTypes.Items.Add("xs:duration")
        Me.cbTypes.Items.Add("xs:ENTITIES")
        Me.cbTypes.Items.Add("xs:ENTITY")
        Me.cbTypes.Items.Add("xs:float")
        Me.cbTypes.Items.Add("xs:gDay")
        Me.cbTypes.Items.Add("xs:gMonth")
        Me.cbTypes.Items.Add("xs:gMonthDay")
        Me.cbTypes.Items.Add("xs:gYear")
        Me.cbTypes.Items.Add("xs:gYearMonth")
        Me.cbTypes.Items.Add("xs:hexBinary")
        Me.cbTypes.Items.Add("xs:ID")
        Me.cbTypes.Items.Add("xs:IDREF")
        Me.cbTypes.Items.Add("xs:IDREFS")
        Me.cbTypes.Items.Add("xs:int")
        Me.cbTypes.Items.Add("xs:integer")
        Me.cbTypes.Items.Add("xs:language")
        Me.cbTypes.Items.Add("xs:long")
        Me.cbTypes.Items.Add("xs:Name")
        Me.cbTypes.Items.Add("xs:NCName")
        Me.cbTypes.Items.Add("xs:negativeInteger")
        Me.cbTypes.Items.Add("xs:NMTOKEN")
        Me.cbTypes.Items.Add("xs:NMTOKENS")
        Me.cbTypes.Items.Add("xs:nonNegativeInteger")
        Me.cbTypes.Items.Add("xs:nonPositiveInteger")
        Me.cbTypes.Items.Add("xs:normalizedString")
        Me.cbTypes.Items.Add("xs:NOTATION")
        Me.cbTypes.Items.Add("xs:positiveInteger")
        Me.cbTypes.Items.Add("xs:QName")
        Me.cbTypes.Items.Add("xs:short")
        Me.cbTypes.Items.Add("xs:string")
        Me.cbTypes.Items.Add("xs:time")
        Me.cbTypes.Items.Add("xs:token")
        Me.cbTypes.Items.Add("xs:unsignedByte")
        Me.cbTypes.Items.Add("xs:unsignedInt")
        Me.cbTypes.Items.Add("xs:unsignedLong")
        Me.cbTypes.Items.Add("xs:unsignedShort")
        '
        'frmProperties
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.cbTypes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximizeBox = False
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimizeBox = False
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "frmProperties"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub
End Class
