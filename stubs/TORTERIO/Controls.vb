' Stand-ins for the host's controls and theming (TORTERIO.*): not the host's code. Plain
' subclasses with the properties the plug-in's designers set; DataGridFilterBox really filters.
Namespace TORTERIO.TORTERIO_Theming.Themes
    Public Class DefaultTheme
        Public Property AccentColor As Color = Color.FromArgb(0, 120, 215)
        Public Property AccentColorBabyLight As Color = Color.FromArgb(204, 228, 247)
        Public Property InfoColor As Color = Color.FromArgb(255, 255, 225)
    End Class
End Namespace

Namespace TORTERIO.TORTERIO_Theming
    Public NotInheritable Class Theming
        Public Shared Property CurrentTheme As New Themes.DefaultTheme
    End Class
End Namespace

Namespace TORTERIO

    Public Class TORTERIO_TreeView
        Inherits TreeView
        Public Property Theme As TORTERIO_Theming.Themes.DefaultTheme
    End Class

    Public Class TORTERIO_PropertyGrid
        Inherits PropertyGrid
        Public Property Theme As TORTERIO_Theming.Themes.DefaultTheme
        ' colours the designer sets that Mono's PropertyGrid does not have
        Public Shadows Property DisabledItemForeColor As Color
        Public Shadows Property HelpBorderColor As Color
        Public Shadows Property ViewBorderColor As Color

        Private ReadOnly m_Values As New Dictionary(Of String, Object)

        Protected Overrides Sub OnSelectedObjectsChanged(e As EventArgs)
            KeepValues()
            MyBase.OnSelectedObjectsChanged(e)
        End Sub

        ''' <summary>
        ''' Mono hands on the new value as OldValue: the event carries the value from before the
        ''' change, and the grid shows what the handlers left in the object.
        ''' </summary>
        Protected Overrides Sub OnPropertyValueChanged(e As PropertyValueChangedEventArgs)
            Dim oldValue As Object = e.OldValue
            If e.ChangedItem?.PropertyDescriptor IsNot Nothing AndAlso m_Values.ContainsKey(e.ChangedItem.PropertyDescriptor.Name) Then oldValue = m_Values(e.ChangedItem.PropertyDescriptor.Name)
            MyBase.OnPropertyValueChanged(New PropertyValueChangedEventArgs(e.ChangedItem, oldValue))
            Refresh() ' sets SelectedObjects again, which keeps the new values
        End Sub

        Private Sub KeepValues()
            m_Values.Clear()
            If SelectedObject Is Nothing Then Return
            For Each pd As ComponentModel.PropertyDescriptor In ComponentModel.TypeDescriptor.GetProperties(SelectedObject)
                m_Values(pd.Name) = pd.GetValue(SelectedObject)
            Next
        End Sub
    End Class

    Public Class TORTERIO_DataGridView
        Inherits DataGridView
        Public Property Theme As TORTERIO_Theming.Themes.DefaultTheme
        Private Shared ReadOnly s_NoImage As New Bitmap(1, 1)
        Private m_AddRow As Boolean
        Private m_KeepNewRow As Boolean

        ''' <summary>
        ''' Mono adds an item to the bound list as soon as the new row is entered, and again as the
        ''' list's position moves to it, which commits the first, empty one. As on .NET, the item is
        ''' added once, when the user starts to edit the new row. Until then the new row stays current:
        ''' Mono has put the current cell back on the last bound row, as the list's position cannot
        ''' reach the new row. A row added before is ended as the new row is entered (Enter in its last
        ''' cell), as .NET ends it when the row is left.
        ''' </summary>
        Protected Overrides Sub OnUserAddedRow(e As DataGridViewRowEventArgs)
            If DataSource IsNot Nothing AndAlso Not m_AddRow Then
                If m_KeepNewRow OrElse CurrentCell Is Nothing OrElse Rows(NewRowIndex).DataBoundItem IsNot Nothing Then Return
                Dim column As Integer = CurrentCell.ColumnIndex
                BindingContext(DataSource, DataMember).EndCurrentEdit()
                If CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex = NewRowIndex Then Return
                m_KeepNewRow = True
                CurrentCell = Rows(NewRowIndex).Cells(column)
                m_KeepNewRow = False
                Return
            End If
            m_AddRow = False
            MyBase.OnUserAddedRow(e)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(e As DataGridViewCellCancelEventArgs)
            If DataSource IsNot Nothing AndAlso e.RowIndex = NewRowIndex AndAlso Rows(e.RowIndex).DataBoundItem Is Nothing Then
                e.Cancel = True
                m_AddRow = True
                OnUserAddedRow(New DataGridViewRowEventArgs(Rows(e.RowIndex)))
                CurrentCell = Rows(NewRowIndex).Cells(e.ColumnIndex)
                BeginEdit(True)
                Return
            End If
            MyBase.OnCellBeginEdit(e)
        End Sub

        ''' <summary>Mono enters a cell of the rows it has just rebuilt by an index of the old ones.</summary>
        Protected Overrides Sub OnCellEnter(e As DataGridViewCellEventArgs)
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso e.RowIndex < Rows.Count AndAlso e.ColumnIndex < Rows(e.RowIndex).Cells.Count Then MyBase.OnCellEnter(e)
        End Sub

        ''' <summary>Mono never sets it: the first shown cell of the first shown row.</summary>
        Public Shadows Property FirstDisplayedCell As DataGridViewCell
            Get
                If MyBase.FirstDisplayedCell IsNot Nothing OrElse FirstDisplayedScrollingRowIndex < 0 OrElse FirstDisplayedScrollingColumnIndex < 0 Then Return MyBase.FirstDisplayedCell
                Return Rows(FirstDisplayedScrollingRowIndex).Cells(FirstDisplayedScrollingColumnIndex)
            End Get
            Set(value As DataGridViewCell)
                MyBase.FirstDisplayedCell = value
            End Set
        End Property

        ''' <summary>
        ''' A NULL image cell shows no picture (Mono would convert DBNull to an image and throw); a combo
        ''' cell shows the DisplayMember of its item in the column's DataSource (Mono shows the value).
        ''' </summary>
        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If IsDBNull(e.Value) AndAlso e.DesiredType Is GetType(Image) Then
                e.Value = s_NoImage
                e.FormattingApplied = True
            End If
            Dim combo = TryCast(Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
            If combo Is Nothing OrElse Not TypeOf combo.DataSource Is DataTable OrElse e.Value Is Nothing Then Return
            For Each item As DataRow In CType(combo.DataSource, DataTable).Rows
                If item(combo.ValueMember).ToString() = e.Value.ToString() Then
                    e.Value = item(combo.DisplayMember)
                    e.FormattingApplied = True
                End If
            Next
        End Sub
    End Class

    Public Class TORTERIO_ListView
        Inherits ListView
    End Class

    Public Class TORTERIO_LinkColumn
        Inherits DataGridViewLinkColumn
    End Class

    Public Class TORTERIO_DefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As TORTERIO_Theming.Themes.DefaultTheme
    End Class

    Public Class TORTERIO_AlternatingRowsDefaultCellStyleDG
        Inherits TORTERIO_DefaultCellStyleDG
    End Class

    Public Class TORTERIO_ColumnHeadersDefaultCellStyleDG
        Inherits TORTERIO_DefaultCellStyleDG
    End Class

    Public Class TORTERIO_RowHeadersDefaultCellStyleDG
        Inherits TORTERIO_DefaultCellStyleDG
    End Class

    ''' <summary>
    ''' A text box that filters the DataTable bound to Datagrid: each typed word must appear in one
    ''' of the string columns (not in ExcludeColumns), AND ManualFilter; FilterLabel shows the count.
    ''' </summary>
    Public Class DataGridFilterBox
        Inherits UserControl

        Private WithEvents m_Text As New TextBox With {.Dock = DockStyle.Fill}
        Private WithEvents m_Timer As New Timer
        Private WithEvents m_Grid As DataGridView
        Private m_ManualFilter As String

        Public Property ExcludeColumns As String() = New String() {}
        Public Property FilterLabel As Label
        Public Property FilterPrefix As String
        Public Property FilterPrefixOr As Boolean
        Public Property ManualFilterOr As Boolean

        Public Sub New()
            Controls.Add(m_Text)
            m_Timer.Interval = 250
        End Sub

        Public Property Datagrid As DataGridView
            Get
                Return m_Grid
            End Get
            Set(value As DataGridView)
                m_Grid = value
            End Set
        End Property

        Public Property FilterDelay As Integer
            Get
                Return m_Timer.Interval
            End Get
            Set(value As Integer)
                m_Timer.Interval = Math.Max(1, value)
            End Set
        End Property

        Public Property SetFiltertext As String
            Get
                Return m_Text.Text
            End Get
            Set(value As String)
                m_Text.Text = value
            End Set
        End Property

        Public Property ManualFilter As String
            Get
                Return m_ManualFilter
            End Get
            Set(value As String)
                m_ManualFilter = value
                ApplyFilter()
            End Set
        End Property

        Private Sub m_Text_TextChanged(sender As Object, e As EventArgs) Handles m_Text.TextChanged
            m_Timer.Stop()
            m_Timer.Start()
        End Sub

        Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
            m_Timer.Stop()
            ApplyFilter()
        End Sub

        Private Sub m_Grid_DataSourceChanged(sender As Object, e As EventArgs) Handles m_Grid.DataSourceChanged
            ApplyFilter()
        End Sub

        Private Function BoundView() As DataView
            If m_Grid Is Nothing Then Return Nothing
            Dim src As Object = m_Grid.DataSource
            If TypeOf src Is BindingSource Then src = CType(src, BindingSource).List
            If TypeOf src Is DataTable Then Return CType(src, DataTable).DefaultView
            Return TryCast(src, DataView)
        End Function

        ''' <summary>Sets the RowFilter of the bound view and the count label.</summary>
        Public Sub ApplyFilter()
            Dim dv As DataView = BoundView()
            If dv Is Nothing Then Return
            ' a value just set in the current row's cell is still an open edit under Mono: the row is judged by it
            m_Grid.BindingContext(m_Grid.DataSource, m_Grid.DataMember).EndCurrentEdit()
            Dim parts As New List(Of String)
            For Each word As String In m_Text.Text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim w As String = word.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
                Dim ors = From c As DataColumn In dv.Table.Columns
                          Where c.DataType Is GetType(String) AndAlso Not ExcludeColumns.Contains(c.ColumnName)
                          Select "[" & c.ColumnName & "] LIKE '%" & w & "%'"
                If ors.Any() Then parts.Add("(" & String.Join(" OR ", ors) & ")")
            Next
            If Not String.IsNullOrWhiteSpace(m_ManualFilter) Then parts.Add("(" & m_ManualFilter & ")")
            dv.RowFilter = String.Join(" AND ", parts)
            If FilterLabel IsNot Nothing Then FilterLabel.Text = dv.Count.ToString()
        End Sub
    End Class

End Namespace

Namespace TORTERIO.ADGV
    Public Enum ADGVColumnHeaderCellBehavior
        DisabledHidden
        SortingFiltering
        AutoApplyFilter
    End Enum

    Public Enum ADGVFilterMenuDateTimeGrouping
        Year
        Month
        Day
        DayAndAbove
    End Enum

    Public Class AdvancedDataGridView
        Inherits DataGridView
        Public Property DefaultCellBehavior As ADGVColumnHeaderCellBehavior
        Public Property DefaultDateTimeGrouping As ADGVFilterMenuDateTimeGrouping
    End Class
End Namespace

Namespace TORTERIO.BLL
    Public Class TORTERIOHelpProvider
        Inherits HelpProvider

        Public Sub InitializeHelpNamespaceFromType(t As Type)
        End Sub
    End Class
End Namespace
