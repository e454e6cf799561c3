' Holds an outgoing mail's address, subject and body together with SMTP and POP3 server settings
' and a POP-before-SMTP flag. Clone builds a new instance, copies the strings and the flag, and
' clones both server settings so the copy gets its own server objects.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On
Imports System.ComponentModel


Namespace Entity
    ''' <summary>
    ''' メール設定クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class MailSettingEntity
        Implements ICloneable
        ''' <summary>
        ''' Starts empty, matching DefaultValue("") for designers and serializers that honor the
        ''' attribute.
        ''' </summary>
        Private _address As String = String.Empty
        ''' <summary>
        ''' アドレス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")>
        Public Property Address() As String
            Get
                Return Me._address
            End Get
            Set(ByVal Value As String)
                Me._address = Value
            End Set
        End Property

        Private _subject As String = String.Empty
        ''' <summary>
        ''' 件名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")>
        Public Property Subject() As String
            Get
                Return Me._subject
            End Get
            Set(ByVal Value As String)
                Me._subject = Value
            End Set
        End Property

        Private _body As String = String.Empty
        ''' <summary>
        ''' 本文
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")>
        Public Property Body() As String
            Get
                Return Me._body
            End Get
            Set(ByVal Value As String)
                Me._body = Value
            End Set
        End Property
        ''' <summary>
        ''' Each instance starts with its own server settings object.
        ''' </summary>
        Private _smtpServer As New MailServerSettingEntity
        ''' <summary>
        ''' Smtpサーバー
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SmtpServer() As MailServerSettingEntity
            Get
                Return Me._smtpServer
            End Get
            Set(value As MailServerSettingEntity)
                Me._smtpServer = value
            End Set
        End Property
        ''' <summary>
        ''' Kept separate from SmtpServer, and Clone copies the two independently.
        ''' </summary>
        Private _pop3Server As New MailServerSettingEntity
        ''' <summary>
        ''' Pop3サーバー
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Pop3Server() As MailServerSettingEntity
            Get
                Return Me._pop3Server
            End Get
            Set(value As MailServerSettingEntity)
                Me._pop3Server = value
            End Set
        End Property

        Private _popBeforeSmtpCheck As Boolean = False
        ''' <summary>
        ''' DefaultValue(False) matches the field's initial value.
        ''' </summary>
        <DefaultValue(False)>
        Public Property PopBeforeSmtpCheck() As Boolean
            Get
                Return Me._popBeforeSmtpCheck
            End Get
            Set(value As Boolean)
                Me._popBeforeSmtpCheck = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        Public Shadows Function Clone() As MailSettingEntity
            ' Casts the Object result of the protected copy routine back to this type.
            Dim other As MailSettingEntity = DirectCast(Me.CloneableClone, MailSettingEntity)
            Return other
        End Function

        Protected Function CloneableClone() As Object
            ' The fresh instance's default server objects are replaced by clones below.
            Dim other As New MailSettingEntity()
            With other
                ' Strings are immutable, so assigning the references gives the copy independent
                ' values.
                .Address = Me._address
                .Subject = Me._subject
                .Body = Me._body
                ' Cloned rather than shared, so editing the copy's server settings leaves this
                ' instance's untouched. Both servers must be non-null here.
                .SmtpServer = Me._smtpServer.Clone
                .Pop3Server = Me._pop3Server.Clone
                .PopBeforeSmtpCheck = Me._popBeforeSmtpCheck
            End With
            Return other
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            ' Returns the same copy as the typed Clone, reached through an ICloneable reference.
            Return Me.CloneableClone()
        End Function
    End Class
End Namespace
