' Stand-in for ComponentOne's C1.Win.C1FlexGrid grid, which no registry here serves: a DataGridView
' shown through the members frmServerKonfigurator calls. Row 0 is the header, so data rows start at 1
' and Rows.Count counts the header. ColumnInfo is a plain format of its own: one column a line,
' "Name,Caption,Kind" with Kind Text, Check, Button or Hidden. A click on a Button cell raises
' CellButtonClick.
Namespace C1.Win.C1FlexGrid

    Public Class RowColEventArgs
        Inherits EventArgs

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer

        Public Sub New(ByVal iRow As Integer, ByVal iCol As Integer)
            Row = iRow
            Col = iCol
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private WithEvents oGitter As New DataGridView
        Private sColumnInfo As String = ""

        Public Event CellButtonClick As EventHandler(Of RowColEventArgs)

        Public ReadOnly Property Rows As RowCollection

        Public Sub New()
            oGitter.Dock = DockStyle.Fill
            oGitter.AllowUserToAddRows = False
            oGitter.AllowUserToDeleteRows = False
            oGitter.RowHeadersVisible = False
            Controls.Add(oGitter)
            Rows = New RowCollection(oGitter)
        End Sub

        Public ReadOnly Property Cols As DataGridViewColumnCollection
            Get
                Return oGitter.Columns
            End Get
        End Property

        Default Public Property Item(ByVal iRow As Integer, ByVal sCol As String) As Object
            Get
                Return Rows(iRow)(sCol)
            End Get
            Set(ByVal value As Object)
                Rows(iRow)(sCol) = value
            End Set
        End Property

        Public Property ColumnInfo As String
            Get
                Return sColumnInfo
            End Get
            Set(ByVal value As String)
                sColumnInfo = value
                oGitter.Columns.Clear()
                For Each sZeile As String In value.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim asTeile() As String = sZeile.Split(","c)
                    Dim sArt As String = asTeile(2).Trim
                    Dim oSpalte As DataGridViewColumn
                    Select Case sArt
                        Case "Check"
                            oSpalte = New DataGridViewCheckBoxColumn
                        Case "Button"
                            oSpalte = New DataGridViewButtonColumn With {.Text = asTeile(1), .UseColumnTextForButtonValue = True}
                        Case Else
                            ' Any kind other than Check or Button gives a read-only text column.
                            ' Typed edits are therefore impossible here, unlike C1FlexGrid, where
                            ' cells can be edited by default.
                            oSpalte = New DataGridViewTextBoxColumn With {.ReadOnly = True, .Visible = sArt <> "Hidden"}
                    End Select
                    oSpalte.Name = asTeile(0).Trim
                    oSpalte.HeaderText = asTeile(1)
                    oGitter.Columns.Add(oSpalte)
                Next
            End Set
        End Property

        ''' <summary>Entfernt die letzte Zeile.</summary>
        Public Sub RemoveItem()
            oGitter.Rows.RemoveAt(oGitter.Rows.Count - 1)
        End Sub

        Private Sub oGitter_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles oGitter.CellContentClick
            If e.RowIndex >= 0 AndAlso TypeOf oGitter.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                ' In C1FlexGrid this event comes from a cell's ellipsis button, which is set
                ' through the column's ComboList. Here any click on a cell of a Button column
                ' raises it.
                RaiseEvent CellButtonClick(Me, New RowColEventArgs(e.RowIndex + 1, e.ColumnIndex))
            End If
        End Sub

        ' A ticked check box counts at once, not only when its cell is left.
        Private Sub oGitter_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles oGitter.CurrentCellDirtyStateChanged
            If oGitter.IsCurrentCellDirty Then oGitter.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

    Public Class RowCollection

        Private ReadOnly oGitter As DataGridView

        Friend Sub New(ByVal oGitter As DataGridView)
            Me.oGitter = oGitter
        End Sub

        Public Property Count As Integer
            Get
                Return oGitter.Rows.Count + 1
            End Get
            Set(ByVal value As Integer)
                While oGitter.Rows.Count > value - 1
                    oGitter.Rows.RemoveAt(oGitter.Rows.Count - 1)
                End While
                While oGitter.Rows.Count < value - 1
                    oGitter.Rows.Add()
                End While
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return oGitter.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                ' Mono draws no cell text in a row lower than its font needs.
                oGitter.RowTemplate.Height = Math.Max(value, oGitter.Font.Height + 8)
            End Set
        End Property

        Public Function Add() As Row
            oGitter.Rows.Add()
            Return Item(Count - 1)
        End Function

        Default Public ReadOnly Property Item(ByVal iRow As Integer) As Row
            Get
                ' Each access builds a new Row that keeps only an index, unlike C1FlexGrid, whose
                ' collection holds one Row object per row. A Row kept here while rows are added or
                ' removed may then point to another line.
                Return New Row(oGitter, iRow)
            End Get
        End Property

    End Class

    Public Class Row

        Private ReadOnly oGitter As DataGridView
        Private ReadOnly iRow As Integer

        Friend Sub New(ByVal oGitter As DataGridView, ByVal iRow As Integer)
            Me.oGitter = oGitter
            Me.iRow = iRow
        End Sub

        ' Row 0 is the header: its items are the column captions.
        Default Public Property Item(ByVal sCol As String) As Object
            Get
                If iRow = 0 Then Return oGitter.Columns(sCol).HeaderText
                Return oGitter.Rows(iRow - 1).Cells(sCol).Value
            End Get
            Set(ByVal value As Object)
                If iRow = 0 Then
                    oGitter.Columns(sCol).HeaderText = CStr(value)
                Else
                    oGitter.Rows(iRow - 1).Cells(sCol).Value = value
                End If
            End Set
        End Property

    End Class

End Namespace
