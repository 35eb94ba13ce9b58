''' <summary>
''' Holds a postal address with coordinates, with change tracking from AccountEntity. Every text
''' setter cuts input to a fixed maximum length before storing it and calls MarkDirty only when the
''' value differs; the coordinate setters do the same without cutting. Equals compares content
''' rather than identity, which lets Account's address setters ignore an assignment of an equal
''' copy.
''' </summary>
<Serializable()> _
Public Class Address
    Inherits AccountEntity
#Region " Constructors "

    Public Sub New()

        MyBase.New(0)
        MarkNew()
    End Sub

    Public Sub New(ByVal id As Integer)

        MyBase.New(id)
    End Sub


#End Region

#Region " Vars "
    ''' <summary>
    ''' All text fields start empty rather than Nothing, so Equals can call Equals on them directly.
    ''' </summary>
    Dim _line1 As String = String.Empty
    Dim _line2 As String = String.Empty
    Dim _city As String = String.Empty
    Dim _state As String = String.Empty
    Dim _zip As String = String.Empty
    Dim _country As String = String.Empty
    Dim _latitude As Double
    Dim _longitude As Double


#End Region

#Region " Properties "

    Public Property Line1() As String
        Get
            Return _line1
        End Get
        Set(ByVal value As String)
            If IsEqual(_line1, value) = False Then

                If value.Length > 50 Then

                    _line1 = value.Substring(0, 50)
                Else
                    _line1 = value

                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property Line2() As String
        Get
            Return _line2
        End Get
        Set(ByVal value As String)
            If IsEqual(_line2, value) = False Then

                If value.Length > 50 Then

                    _line2 = value.Substring(0, 50)
                Else
                    _line2 = value

                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            Return _city
        End Get
        Set(ByVal value As String)
            If IsEqual(_city, value) = False Then

                ' City is capped at 25 characters, shorter than the 50 allowed for the street
                ' lines.
                If value.Length > 25 Then

                    _city = value.Substring(0, 25)
                Else
                    _city = value

                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property State() As String
        Get
            Return _state
        End Get
        Set(ByVal value As String)
            If IsEqual(_state, value) = False Then

                ' State keeps two characters: "Texas" is stored as "Te".
                If value.Length > 2 Then

                    _state = value.Substring(0, 2)
                Else
                    _state = value

                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return _zip
        End Get
        Set(ByVal value As String)
            If IsEqual(_zip, value) = False Then

                ' Zip codes keep ten characters, so an eleven-character input loses its last
                ' character.
                If value.Length > 10 Then

                    _zip = value.Substring(0, 10)
                Else
                    _zip = value

                End If
                MarkDirty()
            End If
        End Set
    End Property


    Public Property Country() As String
        Get
            Return _country
        End Get
        Set(ByVal value As String)
            If IsEqual(_country, value) = False Then

                If value.Length > 10 Then

                    _country = value.Substring(0, 10)
                Else
                    _country = value

                End If
                MarkDirty()
            End If
        End Set
    End Property

    Public Property Latitude() As Double
        Get
            Return _latitude
        End Get
        Set(ByVal value As Double)
            ' Coordinates are stored as given, without cutting or rounding.
            If IsEqual(_latitude, value) = False Then
                _latitude = value
                MarkDirty()
            End If
        End Set
    End Property

    Public Property Longitude() As Double
        Get
            Return _longitude
        End Get
        Set(ByVal value As Double)
            If IsEqual(_longitude, value) = False Then
                _longitude = value
                MarkDirty()
            End If
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Two addresses are equal when all eight content fields match exactly. Id, tracking flags and
    ''' audit fields are ignored, so a saved and an unsaved copy of the same address compare equal.
    ''' Latitude and longitude compare with Double.Equals, so tiny rounding differences count as a
    ''' change.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If Not TypeOf obj Is Address Then Return (False)
        With CType(obj, Address)
            ' Or evaluates every comparison rather than stopping at the first mismatch; the result
            ' is the same.
            If (Not _line1.Equals(.Line1)) _
            Or (Not _line2.Equals(.Line2)) _
            Or (Not _city.Equals(.City)) _
            Or (Not _state.Equals(.State)) _
            Or (Not _zip.Equals(.ZipCode)) _
            Or (Not _country.Equals(.Country)) _
            Or (Not _latitude.Equals(.Latitude)) _
            Or (Not _longitude.Equals(.Longitude)) _
            Then
                Return (False)
            End If
        End With
        Return (True)
    End Function

#End Region

End Class
