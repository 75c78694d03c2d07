' Holds the handover settings for an installation report: an identity Guid, a handover number and
' two yes/no flags. Each value lives in a TString or TBoolean wrapper, and a public property of
' the same name reads and writes that wrapper's Value as a plain String or Boolean.
Option Strict On

Imports System.Xml.Serialization

Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.Serialization
Imports System.Data.OleDb

Namespace Installations

    Public Class ReportsData
        Implements ISerializable

        Public Sub New()

        End Sub

        ''' <summary>
        ''' A new Guid is made for each instance; the setter lets a stored identity replace it.
        ''' </summary>
        Private _GUID As Guid = Guid.NewGuid()

        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(value As Guid)
                _GUID = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to the month (no leading zero) and four-digit year at construction; "/" becomes
        ''' the current culture's date separator.
        ''' </summary>
        Private _HandoverNo As TString = New TString(Date.Now.ToString("M/yyyy"), True, "", "", "", SchemaInfo.PropType.None, "")
        Public Property HandoverNo As String
            Get
                Return _HandoverNo.Value
            End Get
            Set(value As String)
                _HandoverNo.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as True, while HandoverDrawings starts as False.
        ''' </summary>
        Private _HandoverReadyToBeUsed As TBoolean = New TBoolean(True, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo", "")
        Public Property HandoverReadyToBeUsed As Boolean
            Get
                Return _HandoverReadyToBeUsed.Value
            End Get
            Set(value As Boolean)
                _HandoverReadyToBeUsed.Value = value
            End Set
        End Property

        Private _HandoverDrawings As TBoolean = New TBoolean(False, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo", "")
        Public Property HandoverDrawings As Boolean
            Get
                Return _HandoverDrawings.Value
            End Get
            Set(value As Boolean)
                _HandoverDrawings.Value = value
            End Set
        End Property

    End Class

End Namespace
