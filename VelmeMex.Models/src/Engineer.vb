' Extends Person with professional, tax, bank, image path and login text fields, plus two integer
' settings, each kept in a wrapper field of this class. String properties read through the
' wrapper's ToString and write its Value; the integer ones read and write Value directly. Both
' constructors only forward to Person, so names, ContactInfo and the Guid come from there.
Imports VelmeMex.DataTypes

Public Class Engineer

    Inherits Person

    Private _Memo As TString = New TString()
    Private _PhotoPath As TString = New TString()
    Private _SignaturePath As TString = New TString()
    Private _BankBill As TString = New TString()
    Private _DOY As TString = New TString()
    Private _VatNo As TString = New TString()
    Private _AM_TEE As TString = New TString()
    Private _YEAR_TEE As TString = New TString()
    Private _USERNAME_TEE As TString = New TString()
    Private _PASSWORD_TEE As TString = New TString()

    ''' <summary>
    ''' The two integer wrappers start from different first arguments, 0 for DEFAULT_ROLE and 1 for
    ''' COMPANY_INDEX, and share the same sixth argument; the other arguments are left at their
    ''' defaults.
    ''' </summary>
    Private _DEFAULT_ROLE As TInteger = New TInteger(0, , ,,, 1)
    Private _COMPANY_INDEX As TInteger = New TInteger(1, , ,,, 1)

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Firstname and Lastname are set through Person's property setters, so they are stored in the
    ''' inherited wrappers.
    ''' </summary>
    Public Sub New(Fname As String, LName As String)
        MyBase.New(Fname, LName)
    End Sub

    Public Property VatNo() As String
        Get
            Return _VatNo.ToString()
        End Get
        Set(ByVal value As String)
            _VatNo.Value = value
        End Set
    End Property

    Public Property Memo() As String
        Get
            Return _Memo.ToString()
        End Get
        Set(ByVal value As String)
            _Memo.Value = value
        End Set
    End Property

    Public Property PhotoPath() As String
        Get
            Return _PhotoPath.ToString()
        End Get
        Set(ByVal value As String)
            _PhotoPath.Value = value
        End Set
    End Property

    Public Property SignaturePath() As String
        Get
            Return _SignaturePath.ToString()
        End Get
        Set(ByVal value As String)
            _SignaturePath.Value = value
        End Set
    End Property

    Public Property BankBill() As String
        Get
            Return _BankBill.ToString()
        End Get
        Set(ByVal value As String)
            _BankBill.Value = value
        End Set
    End Property

    Public Property DOY() As String
        Get
            Return _DOY.ToString()
        End Get
        Set(ByVal value As String)
            _DOY.Value = value
        End Set
    End Property

    Public Property AM_TEE() As String
        Get
            Return _AM_TEE.ToString()
        End Get
        Set(value As String)
            _AM_TEE.Value = value
        End Set
    End Property

    Public Property YEAR_TEE() As String
        Get
            Return _YEAR_TEE.ToString()
        End Get
        Set(value As String)
            _YEAR_TEE.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the wrapper's Value rather than its ToString, unlike the string properties;
    ''' COMPANY_INDEX below works the same way.
    ''' </summary>
    Public Property DEFAULT_ROLE() As Integer
        Get
            Return _DEFAULT_ROLE.Value
        End Get
        Set(value As Integer)
            _DEFAULT_ROLE.Value = value
        End Set
    End Property

    Public Property USERNAME_TEE() As String
        Get
            Return _USERNAME_TEE.ToString()
        End Get
        Set(value As String)
            _USERNAME_TEE.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored and returned as plain text in its wrapper, in the same way as every other string
    ''' field here.
    ''' </summary>
    Public Property PASSWORD_TEE() As String
        Get
            Return _PASSWORD_TEE.ToString()
        End Get
        Set(value As String)
            _PASSWORD_TEE.Value = value
        End Set
    End Property

    Public Property COMPANY_INDEX() As Integer
        Get
            Return _COMPANY_INDEX.Value
        End Get
        Set(value As Integer)
            _COMPANY_INDEX.Value = value
        End Set
    End Property

End Class
