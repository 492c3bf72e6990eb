' Describes one field with a name, length, type, an internal flag, a default value and a current
' value, each a plain read-write property. The constructors share defaults: type String, not
' internal and an empty default, and each longer overload lets the caller supply one more of
' these. No constructor sets value, so it stays Nothing until it is assigned.
Option Explicit On
Imports Microsoft.VisualBasic

Public Class cfield


    ''' <summary>
    ''' Example: New("Qty", 5) gives a String field of length 5 that is not internal and has an
    ''' empty default.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal length As Integer)
        _name = name
        _length = length
        _datatype = GetType(String)
        _internal = False
        _defaultValue = ""

    End Sub
    Public Sub New(ByVal name As String, ByVal length As Integer, ByVal datatype As Type)
        _name = name
        _length = length
        _datatype = datatype
        _internal = False
        _defaultValue = ""
    End Sub
    Public Sub New(ByVal name As String, ByVal length As Integer, ByVal datatype As Type, ByVal internal As Boolean)
        _name = name
        _length = length
        _datatype = datatype
        _internal = internal
        _defaultValue = ""
    End Sub
    ''' <summary>
    ''' Only this overload takes a default value; the others set it to an empty string.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal length As Integer, ByVal datatype As Type, ByVal internal As Boolean, ByVal defaultValue As String)
        _name = name
        _length = length
        _datatype = datatype
        _internal = internal
        _defaultValue = defaultValue
    End Sub

    Private _name As String
    Public Property name() As String
        Set(ByVal Value As String)
            _name = Value
        End Set
        Get
            Return _name
        End Get
    End Property

    Private _length As Integer
    Public Property length() As Integer
        Set(ByVal Value As Integer)
            _length = Value
        End Set
        Get
            Return _length
        End Get
    End Property

    Private _datatype As Type
    Public Property DataType() As Type
        Set(ByVal Value As Type)
            _datatype = Value
        End Set
        Get
            Return _datatype
        End Get
    End Property
    ''' <summary>
    ''' Kept apart from Defaultvalue; nothing in this class copies the default into it.
    ''' </summary>
    Private _value As String
    Public Property value() As String
        Set(ByVal Value As String)
            _value = Value
        End Set
        Get
            Return _value
        End Get
    End Property

    Private _internal As Boolean
    Public Property Internal() As Boolean
        Set(ByVal Value As Boolean)
            _internal = Value
        End Set
        Get
            Return _internal
        End Get
    End Property

    Private _defaultValue As String
    Public Property Defaultvalue() As String
        Set(ByVal Value As String)
            _defaultValue = Value
        End Set
        Get
            Return _defaultValue
        End Get
    End Property
End Class
