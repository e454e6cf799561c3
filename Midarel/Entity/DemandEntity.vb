' A numbered, named demand with a tally classification that defaults to Tenant; it sorts by No and
' displays as its Name.
Namespace Entity

    Public Class DemandEntity
        Implements IComparable
        Implements ICloneable
        Private _no As Integer
        Property No() As Integer
            Get
                Return _no
            End Get
            Set(value As Integer)
                _no = value
            End Set
        End Property

        Private _name As String
        Property Name() As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

        Private _tallyClassification As TallyClassifications = TallyClassifications.Tenant
        Property TallyClassification() As TallyClassifications
            Get
                Return _tallyClassification
            End Get
            Set(value As TallyClassifications)
                _tallyClassification = value
            End Set
        End Property

        Public Sub New()
            ' Chains to the full constructor, giving No 0 and an empty name rather than Nothing.
            Me.New(0, String.Empty)
        End Sub

        Public Sub New(ByVal no As Integer, ByVal name As String)
            _no = no
            _name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

#Region " ICloneable "

        Public Shadows Function Clone() As DemandEntity
            Return DirectCast(CloneableClone(), DemandEntity)
        End Function

        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            ' The constructor copies No and Name; TallyClassification is the only other field and
            ' is set afterwards.
            Dim cln As New DemandEntity(Me._no, Me._name)
            With cln
                .TallyClassification = Me._tallyClassification
            End With
            Return cln
        End Function

#End Region

#Region "IComparable"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Sorts ascending by No: 5 against 3 gives 2. DirectCast throws InvalidCastException
            ' for another type, and a Nothing argument fails when its No is read.
            Return Me.No - DirectCast(obj, DemandEntity).No
        End Function

#End Region

    End Class

End Namespace
