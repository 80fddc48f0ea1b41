''' <summary>
''' Diese Klasse leitet von der bereits bestehenden Datagrid-Klasse ab und ergänzt sie mit der Eigenschaft CurrentRow.
''' (greift auf die vertikale Datagrid-Scrollbar zu)
''' </summary>
Public Class myDataGridScroll : Inherits System.Windows.Forms.DataGrid

  Public Property CurrentRow() As Integer
    Get
      ' Übergibt den Wert der VertScrollBar.
      Return (VertScrollBar.Value)
    End Get
    Set(ByVal RowNumber As Integer)
      If DataSource Is Nothing = False Then
        GridVScrolled(Me, New ScrollEventArgs(ScrollEventType.LargeIncrement, RowNumber))
      End If
    End Set
  End Property
End Class
