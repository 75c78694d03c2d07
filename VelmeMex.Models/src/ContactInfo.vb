' Holds a contact record of address, phone, fax and email strings, each kept in its own TString
' wrapper, plus a Guid identity for ISerializable. Every string property reads through the
' wrapper's ToString and writes its Value. Three read-only properties join selected fields into
' display text, skipping parts that are blank after trimming.
Imports VelmeMex.DataTypes

Public Class ContactInfo
    Implements ISerializable

    ''' <summary>
    ''' A fresh Guid is created for each instance; the public setter lets stored data replace it
    ''' with a saved identity.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid

    Private _Address As TString = New TString()
    Private _City As TString = New TString()
    Private _Zip As TString = New TString()
    Private _Phone1 As TString = New TString()
    Private _Phone2 As TString = New TString()
    Private _MobilePhone As TString = New TString()
    Private _Fax As TString = New TString()
    Private _Email As TString = New TString()

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' All eight string properties follow the same pattern: the getter returns the wrapper's
    ''' ToString and the setter assigns its Value.
    ''' </summary>
    Public Property Address As String
        Get
            Return _Address.ToString()
        End Get
        Set(value As String)
            _Address.Value = value
        End Set
    End Property

    Public Property City As String
        Get
            Return _City.ToString()
        End Get
        Set(value As String)
            _City.Value = value
        End Set
    End Property

    Public Property Zip As String
        Get
            Return _Zip.ToString()
        End Get
        Set(value As String)
            _Zip.Value = value
        End Set
    End Property

    Public Property Phone1 As String
        Get
            Return _Phone1.ToString()
        End Get
        Set(value As String)
            _Phone1.Value = value
        End Set
    End Property

    Public Property Phone2 As String
        Get
            Return _Phone2.ToString()
        End Get
        Set(value As String)
            _Phone2.Value = value
        End Set
    End Property

    Public Property MobilePhone As String
        Get
            Return _MobilePhone.ToString()
        End Get
        Set(value As String)
            _MobilePhone.Value = value
        End Set
    End Property

    Public Property Fax As String
        Get
            Return _Fax.ToString()
        End Get
        Set(value As String)
            _Fax.Value = value
        End Set
    End Property

    Public Property Email As String
        Get
            Return _Email.ToString()
        End Get
        Set(value As String)
            _Email.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Joins Address, Zip and City with commas, appending Zip or City only when it is not blank
    ''' after trimming, though the untrimmed value is what gets appended. Address is never tested,
    ''' so Address "Main 5", Zip "", City "Athens" gives "Main 5, Athens", and an empty Address with
    ''' City "Athens" gives ", Athens".
    ''' </summary>
    Public ReadOnly Property PostAddress As String
        Get
            Dim rVal As String = Address
            If (Zip.Trim() <> "") Then
                rVal &= String.Format(", {0}", Zip)
            End If
            If (City.Trim() <> "") Then
                rVal &= String.Format(", {0}", City)
            End If
            Return rVal
        End Get
    End Property
    ''' <summary>
    ''' Same as PostAddress but without the Zip part.
    ''' </summary>
    Public ReadOnly Property FullAddress As String
        Get
            Dim rVal As String = Address
            If (City.Trim() <> "") Then
                rVal &= String.Format(", {0}", City)
            End If
            Return rVal
        End Get
    End Property

    ''' <summary>
    ''' Lists Phone1, Phone2 and MobilePhone, each only if it is non-blank; Fax and Email are left
    ''' out. The comma is written before Phone2 and MobilePhone, so with Phone1 blank and Phone2
    ''' "555" the result is ", 555".
    ''' </summary>
    Public ReadOnly Property Phones As String
        Get
            Dim rVal As String = ""
            If Phone1.Trim() <> "" Then
                rVal += Phone1
            End If
            If Phone2.Trim() <> "" Then
                rVal += String.Format(", {0}", Phone2)
            End If
            If MobilePhone.Trim() <> "" Then
                rVal += String.Format(", {0}", MobilePhone)
            End If
            Return rVal
        End Get
    End Property

End Class
