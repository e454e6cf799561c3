' Represents one numbered zone name with display and tally options, serialized by XmlSerializer
' with No as an attribute. The constructors set No alone or No, Name and Size; Clone copies every
' field into a new instance, and CompareTo orders entities by No so a sorted list runs in
' ascending number order.
Imports System.Xml.Serialization
Namespace Entity
''' <summary>
''' 抽象：ゾーン名一覧を表す
''' </summary>
Public Class ZoneNameEntity
    Implements ICloneable, IComparable

    Private _no As Integer
    ''' <summary>
    ''' Written as an XML attribute rather than a child element, so it sits on the zone's own
    ''' element.
    ''' </summary>
    <XmlAttribute()> _
    Public Property No() As Integer
        Get
            Return _no
        End Get
        Set(ByVal value As Integer)
            _no = value
        End Set
    End Property

    Private _name As String = String.Empty
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Private _afterName As String = String.Empty
    ''' <summary>
    ''' Each DefaultValue attribute matches its field initializer, so XmlSerializer omits the
    ''' element when the value is unchanged and a missing element reads back as the same default;
    ''' changing one without the other breaks that round trip.
    ''' </summary>
    <ComponentModel.DefaultValue("")> _
    Public Property AfterName() As String
        Get
            Return _afterName
        End Get
        Set(ByVal value As String)
            _afterName = value
        End Set
    End Property

    ''' <summary>
    ''' Size starts at 1, not zero; the parameterless constructor and the one taking only No keep
    ''' that.
    ''' </summary>
    Private _size As Integer = 1
    <ComponentModel.DefaultValue(1)> _
    Public Property Size() As Integer
        Get
            Return _size
        End Get
        Set(ByVal value As Integer)
            _size = value
        End Set
    End Property

    Private _listDisplayValidity As ListDisplays = ListDisplays.Display
    <ComponentModel.DefaultValue(ListDisplays.Display)> _
    Public Property ListDisplayValidity() As ListDisplays
        Get
            Return _listDisplayValidity
        End Get
        Set(ByVal value As ListDisplays)
            _listDisplayValidity = value
        End Set
    End Property

    Private _monthlyReportTenantNo As Integer = 0
    <ComponentModel.DefaultValue(0)> _
    Public Property MonthlyReportTenantNo() As Integer
        Get
            Return _monthlyReportTenantNo
        End Get
        Set(ByVal value As Integer)
            _monthlyReportTenantNo = value
        End Set
    End Property

    Private _tallyClassification As TallyClassifications = TallyClassifications.Tenant
    <ComponentModel.DefaultValue(TallyClassifications.Tenant)> _
    Public Property TallyClassification() As TallyClassifications
        Get
            Return _tallyClassification
        End Get
        Set(ByVal value As TallyClassifications)
            _tallyClassification = value
        End Set
    End Property

    ''' <summary>
    ''' abstract コンストラクター
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' New
    ''' </summary>
    Public Sub New(ByVal no As Integer)
        _no = no
    End Sub

    ''' <summary>
    ''' New
    ''' </summary>
    Public Sub New(ByVal no As Integer, ByVal name As String, ByVal size As Integer)
        ' Name is stored as given, so passing Nothing replaces the empty-string default.
        _no = no
        _name = name
        _size = size
    End Sub


    ''' <summary>
    ''' 複製オブジェクトを生成します。
    ''' </summary>
    Public Overloads Function Clone() As ZoneNameEntity
        Return DirectCast(CloneableClone, ZoneNameEntity)
    End Function

    ''' <summary>
    ''' 複製オブジェクトを生成します。
    ''' </summary>
    Protected Overloads Function CloneableClone() As Object Implements ICloneable.Clone
        ' All seven fields are value types or strings, so the copy shares no mutable state with
        ' the source.
        Dim result As New ZoneNameEntity
        With result
            .No = _no
            .Name = _name
            .AfterName = _afterName
            .Size = _size
            .ListDisplayValidity = _listDisplayValidity
            .MonthlyReportTenantNo = _monthlyReportTenantNo
            .TallyClassification = _tallyClassification
        End With
        Return result
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Anything that is not a ZoneNameEntity, Nothing included, compares as equal rather than
        ' throwing.
        If Not (TypeOf (obj) Is ZoneNameEntity) Then Return 0
        Dim targetEntity As ZoneNameEntity = DirectCast(obj, ZoneNameEntity)

        ' Difference of numbers: No 3 against No 5 gives -2, so this sorts first; equal numbers
        ' give 0.
        Return Me.No - targetEntity.No
    End Function

End Class
End Namespace
