''' <summary>
''' Base for the account objects: it holds the record id, the IsNew, IsDirty and IsClean flags, and
''' audit fields, plus the helpers that subclass setters call. A setter uses IsEqual to detect a
''' real change and then MarkDirty, while MarkNew and MarkClean set the flags as a group, though
''' each flag can also be set on its own. The audit getters fall back to the current time or to the
''' current principal's name read as a Guid.
''' </summary>
<Serializable()> _
Public Class AccountEntity


#Region " Constructors "

    Public Sub New(ByVal Id As Integer)

        _id = Id
    End Sub

#End Region

#Region " Variables "

    Dim _id As Integer
    Dim _isNew, _isClean, _isDirty As Boolean
    Dim _creationDate As System.DateTime
    Dim _createdBy As System.Guid
    Dim _updatedDate As System.DateTime
    Dim _updatedBy As System.Guid


#End Region


#Region " Properties "

    Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal Value As Integer)
            _id = Value
        End Set

    End Property

    Public Property IsNew() As Boolean
        Get
            Return _isNew
        End Get
        Set(ByVal value As Boolean)
            _isNew = value
        End Set
    End Property

    Public Property IsClean() As Boolean
        Get
            Return _isClean
        End Get
        Set(ByVal value As Boolean)
            _isClean = value
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            Return _isDirty
        End Get
        Set(ByVal value As Boolean)
            _isDirty = value
        End Set
    End Property

    Public Property CreationDate() As System.DateTime
        Get
            ' An unset creation date (MinValue) reads as the current time on every access; nothing
            ' is stored until the setter runs.
            If _creationDate = DateTime.MinValue Then
                Return DateTime.Now
            End If
            Return _creationDate
        End Get
        Set(ByVal value As System.DateTime)
            _creationDate = value
        End Set
    End Property


    Public Property CreatedBy() As System.Guid
        Get
            ' A stored creator wins; otherwise the current principal's name is used only if it
            ' parses as a Guid, and a name that does not parse yields the still-empty stored
            ' value.
            If _createdBy <> Guid.Empty Then Return _createdBy
            If Not String.IsNullOrEmpty(System.Threading.Thread.CurrentPrincipal?.Identity?.Name) Then
                Try
                    Return New Guid(System.Threading.Thread.CurrentPrincipal.Identity.Name)
                Catch
                    Return _createdBy
                End Try
            End If
            Return Guid.Empty
        End Get
        Set(ByVal value As System.Guid)
            _createdBy = value
        End Set
    End Property

    Public Property UpdatedDate() As System.DateTime
        Get
            ' The stored update date is never returned; each read yields the current time.
            Return DateTime.Now
        End Get
        Set(ByVal value As System.DateTime)
            _updatedDate = value
        End Set
    End Property

    Public Property UpdatedBy() As System.Guid
        Get
            ' Unlike CreatedBy, a parseable principal name takes precedence over the stored value,
            ' which is returned only when the name is not a Guid; with no name the result is
            ' Guid.Empty.
            If Not String.IsNullOrEmpty(System.Threading.Thread.CurrentPrincipal?.Identity?.Name) Then
                Try
                    Return (New Guid(System.Threading.Thread.CurrentPrincipal.Identity.Name))
                Catch
                    Return _updatedBy
                End Try
            End If
            Return Guid.Empty
        End Get
        Set(ByVal value As System.Guid)
            _updatedBy = value
        End Set
    End Property


#End Region

#Region " Methods "

    Public Sub MarkDirty()

        ' An object marked new with id 0 stays new rather than dirty when edited; otherwise, e.g.
        ' id 5 with IsNew True, an edit sets IsDirty and clears IsNew.
        If _isNew = True AndAlso _id = 0 Then
            _isDirty = False
            _isNew = True
            _isClean = False
        Else
            _isDirty = True
            _isNew = False
            _isClean = False
        End If
    End Sub

    Public Sub MarkClean()
        _isClean = True
        _isDirty = False
        _isNew = False
    End Sub

    Public Sub MarkNew()
        _isNew = True
        _isDirty = False
        _isClean = False
    End Sub

    Protected Function IsEqual(ByVal currentValue As Object, ByVal newValue As Object) As Boolean

        If currentValue Is Nothing AndAlso Not newValue Is Nothing Then
            Return False
        End If
        If currentValue Is Nothing AndAlso newValue Is Nothing Then
            Return True
        End If

        Return currentValue.Equals(newValue)
    End Function

    ''' <summary>
    ''' Masks an account or card number: every character but the last four becomes "*"
    ''' </summary>
    Protected Shared Function MaskNumber(ByVal value As String) As String
        'grab they last 4 characters
        Dim sLast4 As String = value.Substring(Math.Max(value.Length - 4, 0))
        'now generate a string to pad the length
        Dim sAsterisks As String = String.Empty
        ' The loop runs length minus four times, so "1234567890" becomes six asterisks plus
        ' "7890"; values of four characters or fewer come back unchanged.
        For n As Integer = 0 To (value.Length - 5)
            sAsterisks += "*"
        Next
        Return sAsterisks + sLast4
    End Function

#End Region


End Class
