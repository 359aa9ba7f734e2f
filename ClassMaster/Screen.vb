' Holds one window's saved layout: its name, position, size, maximized state and the width of the
' assembly view, in a form the XML serializer can write out. Each property is marked as an XML
' attribute, so a Screen becomes a single element with no child elements.
Imports System.Xml.Serialization

<Serializable()> _
Public Class Screen
    Private _name As String
    ''' <summary>
    ''' Position and size values are kept as strings, so readers must parse them and handle Nothing
    ''' for any property that was never set.
    ''' </summary>
    Private _xpos As String
    Private _ypos As String
    Private _width As String
    Private _height As String
    Private _maximized As Boolean
    Private _assemblyViewWidth As String

    <XmlAttribute()> _
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property Xpos() As String
        Get
            Return _xpos
        End Get
        Set(ByVal value As String)
            _xpos = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property Ypos() As String
        Get
            Return _ypos
        End Get
        Set(ByVal value As String)
            _ypos = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property Height() As String
        Get
            Return _height
        End Get
        Set(ByVal value As String)
            _height = value
        End Set
    End Property

    ''' <summary>
    ''' The XML attribute name follows the property name, so this one is written in lower case;
    ''' renaming the property changes the stored format, and existing files would no longer match.
    ''' </summary>
    <XmlAttribute()> _
    Public Property width() As String
        Get
            Return _width
        End Get
        Set(ByVal value As String)
            _width = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property Maximized() As Boolean
        Get
            Return _maximized
        End Get
        Set(ByVal value As Boolean)
            _maximized = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property AssemblyViewWidth() As String
        Get
            Return _assemblyViewWidth
        End Get
        Set(ByVal value As String)
            _assemblyViewWidth = value
        End Set
    End Property
End Class
