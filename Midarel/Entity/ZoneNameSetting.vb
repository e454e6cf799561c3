' Groups four zone-name lists, for floors, tenants, areas and monthly-report tenants, into one
' object for XML storage, each list under its own array and item element names. All four start as
' empty collections, so a new instance, or one read from XML that lacks a list, still has an empty
' list there.
Imports System.Xml.Serialization

Namespace Entity
Public Class ZoneNameSetting

    Private _floorNames As New ZoneNameCollection
    <XmlArray("FloorNames"), XmlArrayItem("FloorName", GetType(ZoneNameEntity))> _
    Public Property FloorNames() As ZoneNameCollection
        Get
            Return _floorNames
        End Get
        Set(ByVal value As ZoneNameCollection)
            ' The setters accept Nothing, after which reads return Nothing until a new collection
            ' is assigned.
            _floorNames = value
        End Set
    End Property

    Private _tenantNames As New ZoneNameCollection
    <XmlArray("TenantNames"), XmlArrayItem("TenantName", GetType(ZoneNameEntity))> _
    Public Property TenantNames() As ZoneNameCollection
        Get
            Return _tenantNames
        End Get
        Set(ByVal value As ZoneNameCollection)
            _tenantNames = value
        End Set
    End Property

    Private _areaNames As New ZoneNameCollection
    <XmlArray("AreaNames"), XmlArrayItem("AreaName", GetType(ZoneNameEntity))> _
    Public Property AreaNames() As ZoneNameCollection
        Get
            Return _areaNames
        End Get
        Set(ByVal value As ZoneNameCollection)
            _areaNames = value
        End Set
    End Property

    ''' <summary>
    ''' The field name differs from the property name; the XML uses MonthlyReportTenants for the
    ''' array and MonthlyReportTenant for each item.
    ''' </summary>
    Private _monthlyReportTenantSettings As New ZoneNameCollection
    <XmlArray("MonthlyReportTenants"), XmlArrayItem("MonthlyReportTenant", GetType(ZoneNameEntity))> _
    Public Property MonthlyReportTenants() As ZoneNameCollection
        Get
            Return _monthlyReportTenantSettings
        End Get
        Set(ByVal value As ZoneNameCollection)
            _monthlyReportTenantSettings = value
        End Set
    End Property

End Class

End Namespace
