' Stand-in for the third-party grid (C1.Win.C1FlexGrid): a details list view whose columns show
' their captions.
Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits ListView

        Public Sub New(ByVal ParamArray captions() As String)
            View = System.Windows.Forms.View.Details
            For Each caption As String In captions
                Columns.Add(caption, 140)
            Next
        End Sub

        ''' <summary>
        ''' Built afresh on each call, so adding to it adds no column, unlike C1FlexGrid's live
        ''' ColumnCollection.
        ''' </summary>
        Public ReadOnly Property Cols As List(Of Column)
            Get
                Dim result As New List(Of Column)
                For Each header As ColumnHeader In Columns
                    result.Add(New Column(header))
                Next
                Return result
            End Get
        End Property
    End Class

    Public Class Column
        Private ReadOnly header As ColumnHeader

        Friend Sub New(ByVal header As ColumnHeader)
            Me.header = header
        End Sub

        Public Property Caption As String
            Get
                Return header.Text
            End Get
            Set(ByVal value As String)
                header.Text = value
            End Set
        End Property
    End Class
End Namespace
