Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity


    ''' <summary>
    ''' BMS基本設定情報 Class
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BmsEntity


#Region "フィールド"

        ''' <summary>
        ''' Refrigeration System Type
        ''' </summary>
        ''' <remarks></remarks>
        Private _systemType As SystemTypes


        ''' <summary>
        ''' Server Type
        ''' </summary>
        ''' <remarks></remarks>
        Private _serverType As ServerTypes


        ''' <summary>
        ''' Country Type
        ''' </summary>
        ''' <remarks></remarks>
        Private _countryType As CountryTypes


        ''' <summary>
        ''' 文字コード
        ''' </summary>
        ''' <remarks></remarks>
        Private _charset As String = "utf-8"


        ''' <summary>
        ''' ファイル拡張子
        ''' </summary>
        ''' <remarks></remarks>
        Private _fileExtension As String = String.Empty


        ''' <summary>
        ''' 除外する文字/正規表現
        ''' </summary>
        ''' <remarks></remarks>
        Private _exclusionString As String = String.Empty


        ''' <summary>
        ''' ひな形ファイルパス
        ''' </summary>
        ''' <remarks></remarks>
        Private _templateFilePath As String = String.Empty


        ''' <summary>
        ''' アドレス帳ファイルパス
        ''' </summary>
        ''' <remarks></remarks>
        Private _addressFilePath As String = String.Empty


        ''' <summary>
        ''' 接続文字列
        ''' </summary>
        ''' <remarks></remarks>
        Private _connectionString As String = String.Empty


        ''' <summary>
        ''' 送信元アカウント名の初期表示形式
        ''' </summary>
        ''' <remarks></remarks>
        Private _defaultNameFormat As String = String.Empty


        ''' <summary>
        ''' サーバーからの初期送信先
        ''' </summary>
        ''' <remarks></remarks>
        Private _defaultAddress As New List(Of String)


        ''' <summary>
        ''' サーバー初期IPアドレス
        ''' </summary>
        ''' <remarks></remarks>
        Private _defaultIpAddress As String = String.Empty


        ''' <summary>
        ''' サーバー初期サブネットマスク
        ''' </summary>
        ''' <remarks></remarks>
        Private _defaultNetMask As String = String.Empty


        ''' <summary>
        ''' サーバー初期デフォルトゲートウェイ
        ''' </summary>
        ''' <remarks></remarks>
        Private _defaultGateway As String = String.Empty


        ''' <summary>
        ''' サーバー初期SMTPポート番号
        ''' </summary>
        ''' <remarks></remarks>
        Private _defaultSmtpPort As Integer = 25


        ''' <summary>
        ''' サーバー初期POP3ポート番号
        ''' </summary>
        ''' <remarks></remarks>
        Private _defaultPop3Port As Integer = 110


        ''' <summary>
        ''' サーバー初期化用レポートファイル接続ディレクトリ
        ''' </summary>
        ''' <remarks></remarks>
        Private _reportClearFile As String = String.Empty


        ''' <summary>
        ''' サーバーIPアドレス可変可能状態
        ''' </summary>
        ''' <remarks></remarks>
        Private _canIpChangeable As Boolean = True


        ''' <summary>
        ''' 停電復帰時運転継続設定変更
        ''' </summary>
        ''' <remarks></remarks>
        Private _canPowerRestorationSetting As Boolean


        ''' <summary>
        ''' 止水弁電源自動ON契約の設定
        ''' </summary>
        ''' <remarks></remarks>
        Private _canEngineerFileCreate As Boolean


        ''' <summary>
        ''' ヒーター接続可能状態
        ''' </summary>
        ''' <remarks></remarks>
        Private _canConnectableHeater As Boolean


        ''' <summary>
        ''' 加湿器接続可能状態
        ''' </summary>
        ''' <remarks></remarks>
        Private _canConnectableHumidifier As Boolean


        ''' <summary>
        ''' 電源選択機能
        ''' </summary>
        ''' <remarks></remarks>
        Private _canSelectablePowerSupply As Boolean


        ''' <summary>
        ''' 室内機接続可能数
        ''' </summary>
        ''' <remarks></remarks>
        Private _maximumIndoorCount As Integer


        ''' <summary>
        ''' 接続可能な室内機ユニット
        ''' </summary>
        ''' <remarks></remarks>
        Private _connectableIndoorUnit As New List(Of UnitTypes)


        ''' <summary>
        ''' 接続可能な室内機機種
        ''' </summary>
        ''' <remarks></remarks>
        Private _connectableIndoorModel As New List(Of ModelTypes)


        ''' <summary>
        ''' 接続可能な室外ユニット
        ''' </summary>
        ''' <remarks></remarks>
        Private _connectableOutdoorUnit As New List(Of UnitTypes)


        ''' <summary>
        ''' 誤差
        ''' </summary>
        ''' <remarks></remarks>
        Private _tolerance As String = String.Empty


        ''' <summary>
        ''' 精密編集時のレポートのフォルダ
        ''' </summary>
        ''' <remarks></remarks>
        Private _reportDirectory As String = String.Empty


        ''' <summary>
        ''' オプション
        ''' </summary>
        ''' <remarks></remarks>
        Private _options As New KeyValueCollection

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' Refrigeration System Type
        ''' </summary>
        ''' <value></value>
        ''' <returns>System Type</returns>
        ''' <remarks></remarks>
        Public Property SystemType() As SystemTypes
            Get
                ' Until set, this holds the zero value of SystemTypes, because the field has no
                ' initializer.
                Return Me._systemType
            End Get
            Set(ByVal value As SystemTypes)
                Me._systemType = value
            End Set
        End Property


        ''' <summary>
        ''' Server Type
        ''' </summary>
        ''' <value></value>
        ''' <returns>Server Type</returns>
        ''' <remarks></remarks>
        Public Property ServerType() As ServerTypes
            Get
                Return Me._serverType
            End Get
            Set(ByVal value As ServerTypes)
                Me._serverType = value
            End Set
        End Property


        ''' <summary>
        ''' Country Type
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CountryType() As CountryTypes
            Get
                Return Me._countryType
            End Get
            Set(ByVal value As CountryTypes)
                Me._countryType = value
            End Set
        End Property


        ''' <summary>
        ''' 文字コード
        ''' </summary>
        ''' <value>文字コード</value>
        ''' <returns>文字コード</returns>
        ''' <remarks></remarks>
        <XmlIgnore()> _
        Public ReadOnly Property Encoding() As System.Text.Encoding
            Get
                ' This value is worked out from SystemCharset on every call and is never stored.
                ' XmlIgnore keeps it out of the XML, so only the SystemCharset name is saved. An unknown
                ' name makes GetEncoding throw ArgumentException, and Nothing makes it throw
                ' ArgumentNullException, so a bad SystemCharset only shows up when this property is
                ' read.
                Return System.Text.Encoding.GetEncoding(Me.SystemCharset)
            End Get
        End Property


        ''' <summary>
        ''' 文字コード
        ''' </summary>
        ''' <value>文字コード</value>
        ''' <returns>文字コード</returns>
        ''' <remarks></remarks>
        Public Property SystemCharset() As String
            Get
                ' The default is "utf-8". Any string is accepted here without checking. The
                ' Encoding property is what finds out whether the name is valid.
                Return Me._charset
            End Get
            Set(ByVal value As String)
                Me._charset = value
            End Set
        End Property


        ''' <summary>
        ''' ファイル拡張子
        ''' </summary>
        ''' <value>ファイル拡張子</value>
        ''' <returns>ファイル拡張子</returns>
        ''' <remarks></remarks>
        Public Property FileExtension() As String
            Get
                Return Me._fileExtension
            End Get
            Set(ByVal value As String)
                Me._fileExtension = value
            End Set
        End Property


        ''' <summary>
        ''' 除外する文字列/正規表現
        ''' </summary>
        ''' <value>除外する文字列/正規表現</value>
        ''' <returns>除外する文字列/正規表現</returns>
        ''' <remarks></remarks>
        Public Property ExclusionString() As String
            Get
                ' The value is stored as given. Nothing here checks it as a regular expression.
                Return Me._exclusionString
            End Get
            Set(ByVal value As String)
                Me._exclusionString = value
            End Set
        End Property


        ''' <summary>
        ''' データテンプレート(ひな形)ファイルパス
        ''' </summary>
        ''' <value>ひな形ファイルパス</value>
        ''' <returns>ひな形ファイルパス</returns>
        ''' <remarks></remarks>
        Public Property TemplateFilePath() As String
            Get
                Return Me._templateFilePath
            End Get
            Set(ByVal value As String)
                Me._templateFilePath = value
            End Set
        End Property


        ''' <summary>
        ''' アドレス帳ファイルファイルパス
        ''' </summary>
        ''' <value>アドレス帳ファイルファイルパス</value>
        ''' <returns>アドレス帳ファイルファイルパス</returns>
        ''' <remarks></remarks>
        Public Property AddressFilePath() As String
            Get
                Return Me._addressFilePath
            End Get
            Set(ByVal value As String)
                Me._addressFilePath = value
            End Set
        End Property


        ''' <summary>
        ''' 接続文字列
        ''' </summary>
        ''' <value></value>
        ''' <returns>接続文字列</returns>
        ''' <remarks></remarks>
        Public Property ConnectionString() As String
            Get
                Return Me._connectionString
            End Get
            Set(ByVal value As String)
                Me._connectionString = value
            End Set
        End Property


        ''' <summary>
        ''' 送信元アカウント名の初期表示形式
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DefaultNameFormat() As String
            Get
                Return Me._defaultNameFormat
            End Get
            Set(ByVal value As String)
                Me._defaultNameFormat = value
            End Set
        End Property


        ''' <summary>
        ''' サーバーからの初期送信先
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Address", GetType(String))> _
        Public ReadOnly Property DefaultAddress() As List(Of String)
            Get
                ' There is no setter. XmlSerializer fills the list that already exists, so the
                ' field initializer must create it. Each entry is written as an "Address" element.
                Return Me._defaultAddress
            End Get
        End Property


        ''' <summary>
        ''' サーバー初期IPアドレス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DefaultIpAddress() As String
            Get
                Return Me._defaultIpAddress
            End Get
            Set(ByVal value As String)
                Me._defaultIpAddress = value
            End Set
        End Property


        ''' <summary>
        ''' サーバー初期サブネットマスク
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DefaultNetMask() As String
            Get
                Return Me._defaultNetMask
            End Get
            Set(ByVal value As String)
                Me._defaultNetMask = value
            End Set
        End Property


        ''' <summary>
        ''' サーバー初期デフォルトゲートウェイ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DefaultGateway() As String
            Get
                Return Me._defaultGateway
            End Get
            Set(ByVal value As String)
                Me._defaultGateway = value
            End Set
        End Property


        ''' <summary>
        ''' サーバー初期SMTPポート番号
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DefaultSmtpPort() As Integer
            Get
                ' The default is 25, the standard SMTP port. Values are not range-checked, so 0 or
                ' a negative number is stored as given.
                Return Me._defaultSmtpPort
            End Get
            Set(ByVal value As Integer)
                Me._defaultSmtpPort = value
            End Set
        End Property


        ''' <summary>
        ''' サーバー初期POP3ポート番号
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DefaultPop3Port() As Integer
            Get
                ' The default is 110, the standard POP3 port. Like the SMTP port, values are not
                ' range-checked.
                Return Me._defaultPop3Port
            End Get
            Set(ByVal value As Integer)
                Me._defaultPop3Port = value
            End Set
        End Property


        ''' <summary>
        ''' サーバー初期化用レポートファイル接続ディレクトリ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ReportClearFile() As String
            Get
                Return Me._reportClearFile
            End Get
            Set(ByVal value As String)
                Me._reportClearFile = value
            End Set
        End Property


        ''' <summary>
        ''' サーバーIPアドレス可変可能状態
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(True)> _
        Public Property CanIpChangeable() As Boolean
            Get
                ' DefaultValue(True) has to match the field initializer. XmlSerializer leaves out
                ' the element when the value is True. On reading, a missing element keeps the
                ' initializer value. If the two differed, a saved file would not read back to the
                ' same value.
                Return Me._canIpChangeable
            End Get
            Set(ByVal value As Boolean)
                Me._canIpChangeable = value
            End Set
        End Property


        ''' <summary>
        ''' 停電復帰時運転継続設定変更
        ''' </summary>
        ''' <value></value>
        ''' <returns>停電復帰時運転継続設定</returns>
        ''' <remarks></remarks>
        Public Property CanPowerRestorationSetting() As Boolean
            Get
                ' With no initializer and no DefaultValue, this starts as False and is always
                ' written to the XML.
                Return Me._canPowerRestorationSetting
            End Get
            Set(ByVal value As Boolean)
                Me._canPowerRestorationSetting = value
            End Set
        End Property


        ''' <summary>
        ''' 止水弁電源自動ON契約の設定
        ''' </summary>
        ''' <value></value>
        ''' <returns>止水弁電源自動ON契約の設定</returns>
        ''' <remarks></remarks>
        Public Property CanEngineerFileCreate() As Boolean
            Get
                Return Me._canEngineerFileCreate
            End Get
            Set(ByVal value As Boolean)
                Me._canEngineerFileCreate = value
            End Set
        End Property


        ''' <summary>
        ''' ヒーター接続可能状態
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CanConnectableHeater() As Boolean
            Get
                Return Me._canConnectableHeater
            End Get
            Set(ByVal value As Boolean)
                Me._canConnectableHeater = value
            End Set
        End Property


        ''' <summary>
        ''' 加湿器接続可能状態
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CanConnectableHumidifier() As Boolean
            Get
                Return Me._canConnectableHumidifier
            End Get
            Set(ByVal value As Boolean)
                Me._canConnectableHumidifier = value
            End Set
        End Property


        ''' <summary>
        ''' 電源選択機能
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CanSelectablePowerSupply() As Boolean
            Get
                Return Me._canSelectablePowerSupply
            End Get
            Set(ByVal value As Boolean)
                Me._canSelectablePowerSupply = value
            End Set
        End Property


        ''' <summary>
        ''' 室内機接続可能数
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property MaximumIndoorCount() As Integer
            Get
                ' This starts at 0. Nothing here compares it with the number of entries in the
                ' connectable-unit lists.
                Return Me._maximumIndoorCount
            End Get
            Set(ByVal value As Integer)
                Me._maximumIndoorCount = value
            End Set
        End Property


        ''' <summary>
        ''' 接続可能な室内機ユニット
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Unit", GetType(UnitTypes))> _
        Public ReadOnly Property ConnectableIndoorUnit() As List(Of UnitTypes)
            Get
                ' This list is read-only and filled in place by XmlSerializer, like
                ' DefaultAddress. Items are written as "Unit" elements. The outdoor list uses the
                ' same element name, but the two lists are separate arrays, so they do not clash.
                Return Me._connectableIndoorUnit
            End Get
        End Property


        ''' <summary>
        ''' 接続可能な室内機機種
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Model", GetType(ModelTypes))> _
        Public ReadOnly Property ConnectableIndoorModel() As List(Of ModelTypes)
            Get
                ' Items are written as "Model" elements. Duplicates are allowed, because List does
                ' not reject them.
                Return Me._connectableIndoorModel
            End Get
        End Property


        ''' <summary>
        ''' 接続可能な室外ユニット
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Unit", GetType(UnitTypes))> _
        Public ReadOnly Property ConnectableOutdoorUnit() As List(Of UnitTypes)
            Get
                ' This is filled in place on deserialization. The field initializer guarantees it
                ' is never Nothing after construction.
                Return Me._connectableOutdoorUnit
            End Get
        End Property


        ''' <summary>
        ''' 誤差
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Tolerance() As String
            Get
                ' The value is kept as a string and not parsed here. Any numeric meaning belongs
                ' to the code that reads it.
                Return Me._tolerance
            End Get
            Set(ByVal value As String)
                Me._tolerance = value
            End Set
        End Property


        ''' <summary>
        ''' レポートファイルダイレクトリパス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ReportDirectory() As String
            Get
                Return Me._reportDirectory
            End Get
            Set(ByVal value As String)
                Me._reportDirectory = value
            End Set
        End Property


        ''' <summary>
        ''' オプション
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArray("Options")> _
        <XmlArrayItem("Option", GetType(KeyValueEntity))> _
        Public ReadOnly Property Options() As KeyValueCollection
            Get
                ' The items are written as "Option" elements inside an "Options" element. Lookups
                ' by key go through KeyValueCollection.GetKeyValueEntity, which sorts this
                ' collection in place.
                Return Me._options
            End Get
        End Property

#End Region

    End Class


End Namespace
