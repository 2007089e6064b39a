Imports System.Drawing


#Region " TrafficLight "
''' <summary>
''' Holds a caption, value, colour and four category flags. All are set by the constructor and can
''' be changed afterwards through the properties.
''' </summary>
<Serializable()> Public Class TrafficLight

    ''' <summary>
    ''' The Serializable attribute writes out these backing fields, not the properties, so these
    ''' fields make up the serialized state of an instance.
    ''' </summary>
    Private _caption As String
    ''' <summary>
    ''' Value is kept as text rather than a number, so any parsing or formatting is left to the code
    ''' that reads it.
    ''' </summary>
    Private _value As String
    ''' <summary>
    ''' Color is a structure, so this field can never be Nothing; the constructor always gives it a
    ''' caller-supplied colour.
    ''' </summary>
    Private _colour As Color
    Private _cat1 As Boolean
    Private _cat2 As Boolean
    Private _cat3 As Boolean
    Private _cat4 As Boolean

#Region "properties"
    ''' <summary>
    ''' No setter checks its input, so Nothing, empty strings and any colour are stored as given.
    ''' </summary>
    Property Caption() As String
        Get
            Return Me._caption
        End Get
        Set(ByVal Value As String)
            Me._caption = Value
        End Set
    End Property

    Property Value() As String
        Get
            Return Me._value
        End Get
        Set(ByVal Value As String)
            Me._value = Value
        End Set
    End Property

    Property colour() As Color
        Get
            Return Me._colour
        End Get
        Set(ByVal Value As Color)
            Me._colour = Value
        End Set
    End Property

    Property Cat1() As Boolean
        Get
            Return Me._cat1
        End Get
        Set(ByVal Value As Boolean)
            Me._cat1 = Value
        End Set
    End Property

    Property Cat2() As Boolean
        Get
            Return Me._cat2
        End Get
        Set(ByVal Value As Boolean)
            Me._cat2 = Value
        End Set
    End Property

    Property Cat3() As Boolean
        Get
            Return Me._cat3
        End Get
        Set(ByVal Value As Boolean)
            Me._cat3 = Value
        End Set
    End Property

    Property Cat4() As Boolean
        Get
            Return Me._cat4
        End Get
        Set(ByVal Value As Boolean)
            Me._cat4 = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Private, so outside code must supply every field through the constructor below.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each field is assigned once, and no assignment depends on another. The four flags share one
    ''' type, so callers must pass them in Cat1 to Cat4 order, because the compiler cannot catch a
    ''' swap.
    ''' </summary>
    Sub New(ByVal caption As String, ByVal value As String, ByVal colour As Color, ByVal cat1 As Boolean, ByVal cat2 As Boolean, ByVal cat3 As Boolean, ByVal cat4 As Boolean)
        MyBase.New
        Me._caption = caption
        Me._cat1 = cat1
        Me._cat2 = cat2
        Me._cat3 = cat3
        Me._cat4 = cat4
        Me._colour = colour
        Me._value = value
    End Sub

End Class

#End Region
