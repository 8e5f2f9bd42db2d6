' Stand-in for the Infragistics UltraWinGrid (Infragistics.Win and Infragistics.Win.UltraWinGrid),
' holding only the members frmErrorDetail and frmSentList use. UltraGrid is a read-only Windows Forms
' DataGridView: a DataSet shows its first table, InitializeLayout lets the forms hide, caption, size
' and format columns, rows are picked by their row header (several with CTRL) and AfterCellActivate
' is raised when the user activates a cell. Appearance, GroupByBox, Override and the other layout
' settings are only kept as values; the grid's look is DataGridView's own.
Imports System.ComponentModel

Namespace Infragistics.Win
    Public Enum DefaultableBoolean : [Default] : [True] : [False] : End Enum
    Public Enum UIElementBorderStyle : [Default] : Solid : Dotted : End Enum
    Public Enum GradientStyle : [Default] : Vertical : Horizontal : End Enum
    Public Enum GradientAlignment : [Default] : Element : End Enum
    Public Enum HeaderStyle : [Default] : WindowsXPCommand : End Enum
    Public Enum TextTrimming : [Default] : EllipsisCharacter : End Enum

    Public Class Appearance
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BorderColor As Color
        Public Property ForeColor As Color
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property TextTrimming As TextTrimming
        Public Property TextHAlignAsString As String
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinGrid
    Public Enum AllowAddNew : [Default] : No : End Enum
    Public Enum AutoFitStyle : None : ResizeAllColumns : End Enum
    Public Enum CellClickAction : [Default] : EditAndSelectText : End Enum
    Public Enum HeaderClickAction : [Default] : SortMulti : End Enum
    Public Enum RowSelectorHeaderStyle : [Default] : SeparateElement : End Enum
    Public Enum ScrollBounds : ScrollToLastItem : ScrollToFill : End Enum
    Public Enum ScrollStyle : [Default] : Immediate : End Enum

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
    End Class

    Public Class UltraGrid
        Inherits DataGridView

        Public Event InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
        Public Event AfterCellActivate(ByVal sender As Object, ByVal e As EventArgs)
        Public ReadOnly Property DisplayLayout As UltraGridLayout
        Public ReadOnly Property Selected As Selected
        Private quiet As Boolean ' set while binding or clicking a row header: no AfterCellActivate

        Public Sub New()
            DisplayLayout = New UltraGridLayout(Me)
            Selected = New Selected(Me)
            ' Unlike the real UltraGrid, whose cells can be edited unless AllowUpdate is turned
            ' off, this stub makes the grid read-only from the start, whatever the Override
            ' settings say.
            [ReadOnly] = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            MultiSelect = True
        End Sub

        ' A DataSet shows its first table; Nothing clears the grid.
        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(ByVal value As Object)
                quiet = True
                Try
                    If TypeOf value Is DataSet Then value = value.Tables(0)
                    MyBase.DataSource = value
                    If value IsNot Nothing Then RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs)
                    ClearSelection()
                Finally
                    quiet = False
                End Try
            End Set
        End Property

        Public Shadows ReadOnly Property Rows As List(Of UltraGridRow)
            Get
                ' Each call builds a fresh list of new wrappers, so rows are not the same objects
                ' from one call to the next, unlike the live RowsCollection of an Infragistics
                ' grid.
                Return RowList(False)
            End Get
        End Property

        Friend Function RowList(ByVal onlySelected As Boolean) As List(Of UltraGridRow)
            Dim l As New List(Of UltraGridRow)
            For Each r As DataGridViewRow In MyBase.Rows
                If Not r.IsNewRow AndAlso (r.Selected OrElse Not onlySelected) Then l.Add(New UltraGridRow(r))
            Next
            Return l
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            quiet = HitTest(e.X, e.Y).Type = DataGridViewHitTestType.RowHeader
            Try
                MyBase.OnMouseDown(e)
            Finally
                quiet = False
            End Try
        End Sub

        Protected Overrides Sub OnCellEnter(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEnter(e)
            If Not quiet Then RaiseEvent AfterCellActivate(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Selected
        Private ReadOnly g As UltraGrid
        Friend Sub New(ByVal grid As UltraGrid)
            g = grid
        End Sub
        ' The selected rows in the grid's row order.
        Public ReadOnly Property Rows As List(Of UltraGridRow)
            Get
                Return g.RowList(True)
            End Get
        End Property
    End Class

    Public Class UltraGridRow
        Private ReadOnly r As DataGridViewRow
        Friend Sub New(ByVal row As DataGridViewRow)
            r = row
        End Sub
        Public Property Selected As Boolean
            Get
                Return r.Selected
            End Get
            Set(ByVal value As Boolean)
                r.Selected = value
            End Set
        End Property
        Public ReadOnly Property Cells(ByVal name As String) As UltraGridCell
            Get
                ' Value is read once from the bound DataRowView and cannot be set, whereas an
                ' Infragistics cell's Value can be assigned and reflects later changes.
                Return New UltraGridCell(CType(r.DataBoundItem, DataRowView)(name))
            End Get
        End Property
    End Class

    Public Class UltraGridCell
        Public ReadOnly Property Value As Object
        Friend Sub New(ByVal v As Object)
            Value = v
        End Sub
    End Class

    Public Class UltraGridLayout
        Private ReadOnly g As UltraGrid
        Friend Sub New(ByVal grid As UltraGrid)
            g = grid
        End Sub
        ''' <summary>
        ''' The index is ignored and every band is the grid's one table, unlike Infragistics, where
        ''' bands from 1 up are child bands built from a DataSet's relations.
        ''' </summary>
        Public ReadOnly Property Bands(ByVal index As Integer) As UltraGridBand
            Get
                Return New UltraGridBand(g)
            End Get
        End Property
        Public Property Appearance As Appearance
        Public Property AutoFitStyle As AutoFitStyle
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property GroupByBox As New GroupByBox
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property Override As New UltraGridOverride
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
    End Class

    Public Class GroupByBox
        Public Property Appearance As Appearance
        Public Property BandLabelAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property PromptAppearance As Appearance
    End Class

    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As Appearance
        Public Property ActiveRowAppearance As Appearance
        Public Property AllowAddNew As AllowAddNew
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowUpdate As DefaultableBoolean
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CardAreaAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property GroupByRowAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowAppearance As Appearance
        Public Property RowSelectorHeaderStyle As RowSelectorHeaderStyle
        Public Property RowSelectors As DefaultableBoolean
        Public Property TemplateAddRowAppearance As Appearance
    End Class

    ' Band 0 is the grid's one table.
    Public Class UltraGridBand
        Private ReadOnly g As UltraGrid
        Friend Sub New(ByVal grid As UltraGrid)
            g = grid
        End Sub
        Public ReadOnly Property Columns(ByVal name As String) As UltraGridColumn
            Get
                Return New UltraGridColumn(g.Columns(name))
            End Get
        End Property
    End Class

    Public Class UltraGridColumn
        Private ReadOnly c As DataGridViewColumn
        Friend Sub New(ByVal col As DataGridViewColumn)
            c = col
            Header = New ColumnHeader(col)
        End Sub
        Public ReadOnly Property Header As ColumnHeader
        Public Property Hidden As Boolean
            Get
                Return Not c.Visible
            End Get
            Set(ByVal value As Boolean)
                c.Visible = Not value
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return c.Width
            End Get
            Set(ByVal value As Integer)
                c.Width = value
            End Set
        End Property
        Public Property Format As String
            Get
                Return c.DefaultCellStyle.Format
            End Get
            Set(ByVal value As String)
                c.DefaultCellStyle.Format = value
            End Set
        End Property
    End Class

    Public Class ColumnHeader
        Private ReadOnly c As DataGridViewColumn
        Friend Sub New(ByVal col As DataGridViewColumn)
            c = col
        End Sub
        Public Property Caption As String
            Get
                Return c.HeaderText
            End Get
            Set(ByVal value As String)
                c.HeaderText = value
            End Set
        End Property
    End Class
End Namespace
