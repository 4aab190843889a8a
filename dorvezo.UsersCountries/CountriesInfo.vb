' Holds one country name and the number of users who have that country in their profile, set
' either through the two properties or through the parameterized constructor.
Option Strict Off

Public Class CountriesInfo

#Region " Private Members "

    Private _country As String
    Private _count As Integer

#End Region

#Region " Public Properties "

    Public Property Country() As String
        Get
            Return _country
        End Get
        Set(ByVal Value As String)
            _country = Value
        End Set
    End Property

    Public Property Count() As Integer
        Get
            Return _count
        End Get
        Set(ByVal Value As Integer)
            _count = Value
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The parameter names hide the private fields, so the body must assign through the properties;
    ''' writing the fields by name here would only assign each parameter to itself.
    ''' </summary>
    Public Sub New(ByVal _country As String, ByVal _count As Integer)

        ' map parameters to class properties
        Country = _country
        Count = _count

    End Sub

#End Region

End Class
