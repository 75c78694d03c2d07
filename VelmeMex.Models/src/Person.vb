' Base record for a person: name, profession and two identifier strings held in protected wrapper
' fields, a Guid identity and one owned ContactInfo. The fields are Protected so Engineer and
' other subclasses can reach them directly. ToString, which FullName also uses, formats the name
' with the last name first.
Imports VelmeMex.DataTypes

Public Class Person
    Implements ISerializable

    Protected _guid As Guid = Guid.NewGuid

    Protected _Firstname As TString = New TString()
    Protected _Lastname As TString = New TString()
    Protected _Profession As TString = New TString()
    Protected _ADT As TString = New TString()
    Protected _AMKA As TString = New TString()
    ''' <summary>
    ''' Created once per Person and never replaced, since ContactInfo has only a getter; callers
    ''' edit contact data through the returned object.
    ''' </summary>
    Protected _ContactInfo As ContactInfo = New ContactInfo()

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Goes through the property setters, so the values end up in the wrapper fields.
    ''' </summary>
    Public Sub New(Fname As String, LName As String)
        Me.Firstname = Fname
        Me.Lastname = LName
    End Sub

    Public Property Firstname As String
        Get
            Return _Firstname.ToString()
        End Get
        Set(value As String)
            _Firstname.Value = value
        End Set
    End Property

    Public Property Lastname As String
        Get
            Return _Lastname.ToString()
        End Get
        Set(value As String)
            _Lastname.Value = value
        End Set
    End Property

    Public ReadOnly Property FullName As String
        Get
            Return Me.ToString()
        End Get
    End Property

    Public Property Profession As String
        Get
            Return _Profession.ToString()
        End Get
        Set(value As String)
            _Profession.Value = value
        End Set
    End Property

    Public Property ADT As String
        Get
            Return _ADT.ToString()
        End Get
        Set(value As String)
            _ADT.Value = value
        End Set
    End Property

    Public Property AMKA As String
        Get
            Return _AMKA.ToString()
        End Get
        Set(value As String)
            _AMKA.Value = value
        End Set
    End Property

    Public ReadOnly Property ContactInfo As ContactInfo
        Get
            Return _ContactInfo
        End Get
    End Property

    ''' <summary>
    ''' Lastname then Firstname, separated by a space: Lastname "Doe" and Firstname "Jane" give "Doe
    ''' Jane"; with both empty the result is a single space.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0} {1}", Lastname, Firstname)
    End Function

End Class
