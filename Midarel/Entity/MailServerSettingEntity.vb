' Holds one mail server's connection settings: an address string, a port number with a flag for
' manual setting, a user ID and a password. All are copied member by member on Clone. Both the
' typed Clone and ICloneable.Clone go through CloneableClone.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On
Imports System.ComponentModel

Namespace Entity
    ''' <summary>
    ''' メールサーバー情報クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class MailServerSettingEntity
        Implements ICloneable

        ''' <summary>
        ''' IPアドレス
        ''' </summary>
        ''' <remarks></remarks>
        Private _ipAddress As String = String.Empty
        ''' <summary>
        ''' Starts as an empty string, matching DefaultValue("") for designers and serializers that
        ''' honor the attribute.
        ''' </summary>
        <DefaultValue("")>
        Public Property IPAddress() As String
            Get
                Return Me._ipAddress
            End Get
            Set(ByVal value As String)
                Me._ipAddress = value
            End Set
        End Property
        ''' <summary>
        ''' ポート番号
        ''' </summary>
        ''' <remarks></remarks>
        Private _portNumber As Int32 = Nothing
        ''' <summary>
        ''' Nothing assigned to an Int32 field yields 0, which matches DefaultValue(0) here.
        ''' </summary>
        <DefaultValue(0)>
        Public Property PortNumber() As Int32
            Get
                Return Me._portNumber
            End Get
            Set(ByVal value As Int32)
                Me._portNumber = value
            End Set
        End Property
        ''' <summary>
        ''' ポート番号手動設定
        ''' </summary>
        ''' <remarks></remarks>
        Private _portNumberCustomize As Boolean = False
        ''' <summary>
        ''' This flag and PortNumber are separate values, and nothing in this class ties one to the
        ''' other.
        ''' </summary>
        <DefaultValue(False)>
        Public Property PortNumberCustomize() As Boolean
            Get
                Return Me._portNumberCustomize
            End Get
            Set(ByVal value As Boolean)
                Me._portNumberCustomize = value
            End Set
        End Property
        ''' <summary>
        ''' ユーザーID
        ''' </summary>
        ''' <remarks></remarks>
        Private _userId As String = String.Empty
        <DefaultValue("")>
        Public Property UserID() As String
            Get
                Return Me._userId
            End Get
            Set(ByVal value As String)
                Me._userId = value
            End Set
        End Property
        ''' <summary>
        ''' パスワード
        ''' </summary>
        ''' <remarks></remarks>
        Private _password As String = String.Empty
        <DefaultValue("")>
        Public Property Password() As String
            Get
                Return Me._password
            End Get
            Set(ByVal value As String)
                Me._password = value
            End Set
        End Property

        ''' <summary>
        ''' クローンの取得
        ''' </summary>
        ''' <returns>ClassNmのクローン</returns>
        ''' <remarks>クローンを取得</remarks>
        Public Shadows Function Clone() As MailServerSettingEntity
            ' Calls the protected copy routine and casts its Object result back to this type.
            Dim other As MailServerSettingEntity = DirectCast(Me.CloneableClone, MailServerSettingEntity)
            Return other
        End Function

        ''' <summary>
        ''' ClassNmのクローンを返す
        ''' </summary>
        ''' <returns>ClassNmのクローン</returns>
        ''' <remarks>クローンを取得</remarks>
        Protected Function CloneableClone() As Object
            '空のインスタンスを生成 
            Dim other As New MailServerSettingEntity()
            '自身の内容をコピー 
            With other
                ' Copies through the public setters. The values are strings, an Int32 and a
                ' Boolean, so the copy shares no mutable state with this instance.
                .IPAddress = Me._ipAddress
                .PortNumber = Me._portNumber
                .PortNumberCustomize = Me._portNumberCustomize
                .UserID = Me._userId
                .Password = Me._password
            End With
            '複製を返す 
            Return other
        End Function

        ''' <summary>
        ''' インスタンスの複製を作成する 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            ' Private, so it is reached only through an ICloneable reference. It returns the same
            ' kind of copy as the typed Clone.
            Return Me.CloneableClone()
        End Function
    End Class
End Namespace
