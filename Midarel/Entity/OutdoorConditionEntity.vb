' Stores an optional cooling value and an optional heating value as nullable Doubles, and gives
' the class value equality instead of reference equality. Equals(Object), the typed Equals,
' GetHashCode and the = and <> operators all come down to comparing the same two values. Two
' separate instances holding equal numbers, or both holding Nothing, therefore compare equal.
' Clone passes the copy work to the base class's ShallowClone.
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 室外条件データクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutdoorConditionEntity
        Inherits PSC.Framework.AbstractEntity
        Implements IEquatable(Of OutdoorConditionEntity)

        ''' <summary>冷房時</summary>
        Private _coolingDry As Double? = Nothing
        ''' <summary>暖房時</summary>
        Private _heatingWet As Double? = Nothing

        ''' <summary>冷房時</summary>
        <System.ComponentModel.DefaultValue(GetType(Double?), "Nothing")> _
        Public Property CoolingDry() As Double?
            Get
                Return _coolingDry
            End Get
            Set(ByVal value As Double?)
                _coolingDry = value
            End Set
        End Property
        ''' <summary>暖房時</summary>
        <System.ComponentModel.DefaultValue(GetType(Double?), "Nothing")> _
        Public Property HeatingWet() As Double?
            Get
                ' VB names are not case-sensitive, so _HeatingWet here is the same _heatingWet
                ' field declared above.
                Return _HeatingWet
            End Get
            Set(ByVal value As Double?)
                _HeatingWet = value
            End Set
        End Property

        ''' <summary>
        ''' クローン
        ''' </summary>
        Public Function Clone() As OutdoorConditionEntity
            Return ShallowClone()
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is OutdoorConditionEntity Then
                Return Me.Equals(CType(obj, OutdoorConditionEntity))
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' 値で比較するオーバーライド
        ''' </summary>
        Public Overloads Function Equals(ByVal other As OutdoorConditionEntity) As Boolean Implements System.IEquatable(Of OutdoorConditionEntity).Equals
            If other Is Nothing Then
                Return False
            Else
                ' Nullable Equals treats two Nothing values as equal and Nothing against a number
                ' as unequal. And evaluates both sides and gives True only when both pairs match.
                Return Me.CoolingDry.Equals(other.CoolingDry) And _
                    Me.HeatingWet.Equals(other.HeatingWet)
            End If
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A Nullable without a value hashes to 0, so equal instances always hash alike.
            ' Swapped pairs such as 20 and 7 against 7 and 20 share a hash but stay unequal.
            Return Me.CoolingDry.GetHashCode Xor _
                Me.HeatingWet.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As OutdoorConditionEntity, _
                                 ByVal y As OutdoorConditionEntity) As Boolean
            ' Two Nothings give True here and Nothing against an instance gives False. A Nothing
            ' on the right goes to the typed Equals, which returns False.
            If x Is Nothing Then
                Return (y Is Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As OutdoorConditionEntity, _
                                  ByVal y As OutdoorConditionEntity) As Boolean
            Return Not (x = y)
        End Operator
    End Class
End Namespace
