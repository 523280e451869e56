Imports System.Xml.Serialization
<System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
Global.System.SerializableAttribute()> _
Partial Public Class Template

    ''' <summary>
    ''' Serialized as repeated DataItem elements directly under Template, with no wrapper element.
    ''' The property is Nothing when the template has none.
    ''' </summary>
    Private dataItemField() As TemplateDataItem

    ''' <summary>
    ''' Nothing leaves the Orientation attribute off the written root element, and no value is
    ''' checked here, so any string round-trips unchanged.
    ''' </summary>
    Private orientationField As String

    <System.Xml.Serialization.XmlElementAttribute("DataItem")> _
    Public Property DataItem() As TemplateDataItem()
        Get
            Return Me.dataItemField
        End Get
        Set(ByVal value As TemplateDataItem())
            ' Stores the caller's array reference rather than a copy, so later changes the caller
            ' makes to that array's entries show up in the next serialization. An empty array
            ' writes no DataItem elements, the same as Nothing.
            Me.dataItemField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as an attribute of the root element.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Orientation() As String
        Get
            Return Me.orientationField
        End Get
        Set(ByVal value As String)
            Me.orientationField = value
        End Set
    End Property
End Class

Partial Public Class TemplateDataItem
	''' <summary>
	''' Page 0 means the item appears on every page, as Pagefinder.Find shows. The type is unsigned,
	''' so a page is never negative.
	''' </summary>
	Private pageField As UInteger

	Private typeField As String

	Private refField As String

	Private alignmentField As String

	Private x1Field As Decimal

	Private y1Field As Decimal

	Private x2Field As Decimal

	Private y2Field As Decimal

	Private rowHeightField As Decimal

	''' <summary>
	''' XmlSerializer pattern: while this is False, RowHeight is left out on write, and on read it
	''' is set to True when the element is present. The BottomBorder and LineWidth flags work the
	''' same way.
	''' </summary>
	Private rowHeightFieldSpecified As Boolean

	Private colField() As TemplateDataItemCol

	Private bottomBorderField As Boolean

	Private bottomBorderFieldSpecified As Boolean

	Private lineWidthField As Decimal

	Private lineWidthFieldSpecified As Boolean

	Private textField As String

	Private fontField As TemplateDataItemFont

	Private colourField As String

    ''' <summary>
    ''' Page has no XML attribute marker and no Specified flag, so it is always written as a child
    ''' element, including the default 0 when the caller never set it.
    ''' </summary>
    Public Property Page() As UInteger
        Get
            Return Me.pageField
        End Get
        Set(ByVal value As UInteger)
            Me.pageField = value
        End Set
    End Property

    ''' <summary>
    ''' Type, Ref and Alignment are child elements whose text is taken as-is; a Nothing value omits
    ''' the element on write and leaves the property Nothing on read.
    ''' </summary>
    Public Property Type() As String
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As String)
            Me.typeField = value
        End Set
    End Property

    Public Property Ref() As String
        Get
            Return Me.refField
        End Get
        Set(ByVal value As String)
            Me.refField = value
        End Set
    End Property

    Public Property Alignment() As String
        Get
            Return Me.alignmentField
        End Get
        Set(ByVal value As String)
            Me.alignmentField = value
        End Set
    End Property

    ''' <summary>
    ''' X1, Y1, X2 and Y2 have no Specified flags, so they are always written; after a read, an
    ''' absent element and an explicit 0 both give 0 and cannot be told apart.
    ''' </summary>
    Public Property X1() As Decimal
        Get
            Return Me.x1Field
        End Get
        Set(ByVal value As Decimal)
            Me.x1Field = value
        End Set
    End Property

    Public Property Y1() As Decimal
        Get
            Return Me.y1Field
        End Get
        Set(ByVal value As Decimal)
            Me.y1Field = value
        End Set
    End Property

    Public Property X2() As Decimal
        Get
            Return Me.x2Field
        End Get
        Set(ByVal value As Decimal)
            Me.x2Field = value
        End Set
    End Property

    Public Property Y2() As Decimal
        Get
            Return Me.y2Field
        End Get
        Set(ByVal value As Decimal)
            Me.y2Field = value
        End Set
    End Property

    Public Property RowHeight() As Decimal
        Get
            Return Me.rowHeightField
        End Get
        Set(ByVal value As Decimal)
            ' Setting the value does not touch RowHeightSpecified, so callers must set both. For
            ' example, RowHeight = 12.5 with the flag still False writes no RowHeight element, and
            ' reading that XML back gives 0.
            Me.rowHeightField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML, while the serializer still pairs it with
    ''' RowHeight by its name, the property name plus "Specified".
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RowHeightSpecified() As Boolean
        Get
            Return Me.rowHeightFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.rowHeightFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Col elements repeat directly inside the DataItem element, with no wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Col")> _
    Public Property Col() As TemplateDataItemCol()
        Get
            Return Me.colField
        End Get
        Set(ByVal value As TemplateDataItemCol())
            ' Holds the caller's array reference; Nothing or an empty array both write no Col
            ' elements, and each Col element read becomes one entry in document order.
            Me.colField = value
        End Set
    End Property

    ''' <summary>
    ''' Only the flag decides whether the element appears: True with BottomBorderSpecified False
    ''' writes nothing, while False with the flag True writes an explicit false element.
    ''' </summary>
    Public Property BottomBorder() As Boolean
        Get
            Return Me.bottomBorderField
        End Get
        Set(ByVal value As Boolean)
            Me.bottomBorderField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property BottomBorderSpecified() As Boolean
        Get
            Return Me.bottomBorderFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.bottomBorderFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Like RowHeight, a nonzero width is dropped on write unless LineWidthSpecified is also set to
    ''' True.
    ''' </summary>
    Public Property LineWidth() As Decimal
        Get
            Return Me.lineWidthField
        End Get
        Set(ByVal value As Decimal)
            Me.lineWidthField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property LineWidthSpecified() As Boolean
        Get
            Return Me.lineWidthFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.lineWidthFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing omits the Text element; an empty string writes an empty element, so the two cases
    ''' stay distinct in the XML.
    ''' </summary>
    Public Property Text() As String
        Get
            Return Me.textField
        End Get
        Set(ByVal value As String)
            Me.textField = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing omits the Font element; otherwise its Name, Size, Bold, Italic and Underline are
    ''' written as nested child elements.
    ''' </summary>
    Public Property Font() As TemplateDataItemFont
        Get
            Return Me.fontField
        End Get
        Set(ByVal value As TemplateDataItemFont)
            Me.fontField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as a child element with its text taken as-is; nothing here checks its format.
    ''' </summary>
    Public Property Colour() As String
        Get
            Return Me.colourField
        End Get
        Set(ByVal value As String)
            Me.colourField = value
        End Set
    End Property
End Class

Public Partial Class TemplateDataItemCol

    ''' <summary>
    ''' Col's X1 and X2 have no Specified flags, so both attributes are always written, for example
    ''' X1="0" when never set.
    ''' </summary>
    Private x1Field As Decimal

    Private x2Field As Decimal

    ''' <summary>
    ''' Nothing omits the Alignment attribute from the Col element, unlike X1 and X2, which are
    ''' always present.
    ''' </summary>
    Private alignmentField As String

    Private valueField As String

    ''' <summary>
    ''' X1, X2 and Alignment are attributes of the Col element.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property X1() As Decimal
        Get
            Return Me.x1Field
        End Get
        Set(ByVal value As Decimal)
            Me.x1Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property X2() As Decimal
        Get
            Return Me.x2Field
        End Get
        Set(ByVal value As Decimal)
            Me.x2Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property Alignment() As String
        Get
            Return Me.alignmentField
        End Get
        Set(ByVal value As String)
            Me.alignmentField = value
        End Set
    End Property

    ''' <summary>
    ''' The column value is the element's text content; AddTableItem uses it as the placeholder base
    ''' or as the first-cell text.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Property Value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            Me.valueField = value
        End Set
    End Property
End Class

<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
Global.System.SerializableAttribute()> _
Partial Public Class TemplateDataItemFont

    ''' <summary>
    ''' Font members carry no XML attribute markers, so each is written as a child element of Font.
    ''' </summary>
    Private nameField As String

    Private sizeField As Decimal

    Private boldField As Boolean

    Private italicField As Boolean

    Private underlineField As Boolean

    Public Property Name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property

    ''' <summary>
    ''' Size is always written because it has no Specified flag, so an unset size appears as 0 and
    ''' reads back as 0.
    ''' </summary>
    Public Property Size() As Decimal
        Get
            Return Me.sizeField
        End Get
        Set(ByVal value As Decimal)
            Me.sizeField = value
        End Set
    End Property

    ''' <summary>
    ''' Bold, Italic and Underline are always written as true or false, so a Font element read back
    ''' from this class's own output always carries all three.
    ''' </summary>
    Public Property Bold() As Boolean
        Get
            Return Me.boldField
        End Get
        Set(ByVal value As Boolean)
            Me.boldField = value
        End Set
    End Property

    Public Property Italic() As Boolean
        Get
            Return Me.italicField
        End Get
        Set(ByVal value As Boolean)
            Me.italicField = value
        End Set
    End Property

    Public Property Underline() As Boolean
        Get
            Return Me.underlineField
        End Get
        Set(ByVal value As Boolean)
            Me.underlineField = value
        End Set
    End Property
End Class
