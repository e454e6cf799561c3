' Holds settings for a drawing frame and its output: several drawing name and number strings, the
' drawing date, the DXF format and two check flags. Clone copies them through the base shallow
' clone.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On
Imports System.ComponentModel

Namespace Entity
    Public Class FrameOptionEntity
        Inherits PSC.Framework.AbstractEntity

        ''' <summary>
        ''' Strings start empty rather than Nothing, matching DefaultValue("") for designers and
        ''' serializers that honor the attribute.
        ''' </summary>
        Private _drawingFrameName As String = String.Empty
        <DefaultValue("")>
        Public Property DrawingFrameName() As String
            Get
                Return Me._drawingFrameName
            End Get
            Set(ByVal value As String)
                Me._drawingFrameName = value
            End Set
        End Property

        Private _drawingPropertyName As String = String.Empty
        <DefaultValue("")>
        Public Property DrawingPropertyName() As String
            Get
                Return Me._drawingPropertyName
            End Get
            Set(ByVal value As String)
                Me._drawingPropertyName = value
            End Set
        End Property

        Private _drawingName As String = String.Empty
        <DefaultValue("")>
        Public Property DrawingName() As String
            Get
                Return Me._drawingName
            End Get
            Set(ByVal value As String)
                Me._drawingName = value
            End Set
        End Property

        ''' <summary>
        ''' Takes the local date and time at construction, so each new instance starts with its own
        ''' creation time.
        ''' </summary>
        Private _drawingDate As System.DateTime = Now
        Public Property DrawingDate() As System.DateTime
            Get
                Return Me._drawingDate
            End Get
            Set(ByVal value As System.DateTime)
                Me._drawingDate = value
            End Set
        End Property

        Private _drawingNo As String = String.Empty
        <DefaultValue("")>
        Public Property DrawingNo() As String
            Get
                Return Me._drawingNo
            End Get
            Set(ByVal value As String)
                Me._drawingNo = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to Version14. Unlike the string and flag members, it carries no DefaultValue
        ''' attribute.
        ''' </summary>
        Private _dxfFormat As DxfFormats = DxfFormats.Version14
        Public Property DxfFormat() As DxfFormats
            Get
                Return Me._dxfFormat
            End Get
            Set(value As DxfFormats)
                Me._dxfFormat = value
            End Set
        End Property

        ''' <summary>
        ''' Initialized to False explicitly, and DefaultValue(False) marks that as the unchanged
        ''' value.
        ''' </summary>
        Private _electricalProtectionCheck As Boolean = False
        <DefaultValue(False)>
        Public Property ElectricalProtectionCheck() As Boolean
            Get
                Return Me._electricalProtectionCheck
            End Get
            Set(value As Boolean)
                Me._electricalProtectionCheck = value
            End Set
        End Property

        Private _OutputActualSizeCheck As Boolean
        ''' <summary>
        ''' Browsable(False) hides the flag from property grids while keeping it settable from code.
        ''' </summary>
        <Browsable(False)>
        Public Property OutputActualSizeCheck() As Boolean
            Get
                Return Me._OutputActualSizeCheck
            End Get
            Set(value As Boolean)
                Me._OutputActualSizeCheck = value
            End Set
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            ' Sets the flag explicitly to False, the value its field would have anyway.
            Me.OutputActualSizeCheck = False
        End Sub

        Public Shadows Function Clone() As FrameOptionEntity
            ' Casts the base ShallowClone result back so callers receive a typed
            ' FrameOptionEntity.
            Return DirectCast(MyBase.ShallowClone(), FrameOptionEntity)
        End Function

    End Class
End Namespace
