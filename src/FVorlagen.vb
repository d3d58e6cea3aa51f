' Shows the rows of fmsProjectTemplate in a grid and writes each change to the database at once.
' With m_NodeId at -1 it lists the general templates, those whose NodeId is null, 0 or -1;
' otherwise it lists the templates of one node. Edits to the bound DataTable raise RowChanged,
' which calls SaveVorlage, and m_RejectEvents stops that save from setting off another one. The
' grid selection fills the expression text box and enables the icon buttons, and these write back
' into the selected row, which saves it again.
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports System.ComponentModel

Public Class FVorlagen

    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' WithEvents moves the RowChanged and RowDeleted handlers to whichever table LoadVorlagen
    ''' assigns here.
    ''' </summary>
    Private WithEvents m_Vorlagen As DataTable
    Private m_RejectEvents As Boolean = False
    ''' <summary>
    ''' -1 selects general mode. SaveVorlage writes this value as NodeId, so a template saved in
    ''' general mode gets -1, and the general query still finds it.
    ''' </summary>
    Private m_NodeId As Integer = -1

    Public Sub New(ByVal ds As TORTERIODataSource)
        InitializeComponent()
        m_ds = ds
    End Sub

    Public Sub New(ByVal ds As TORTERIODataSource, ByVal nodeId As Integer)
        InitializeComponent()
        m_ds = ds
        m_NodeId = nodeId
    End Sub

    Private Sub FVorlagen_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        dgvVorlagen.AutoGenerateColumns = False
        ' In general mode the class column gets its list of choices and the button for using a
        ' template is hidden; in node mode the class and Vorlage columns are hidden instead.
        If m_NodeId = -1 Then
            bVorlageVerwenden.Visible = False
            LoadClasses()
            LoadVorlagen()
        Else
            dgvVorlagen.Columns(colClassId.Name).Visible = False
            dgvVorlagen.Columns(colVorlage.Name).Visible = False
            LoadVorlagen(m_NodeId)
        End If
    End Sub


    Private Sub LoadClasses()
        Dim dt As New DataTable
        dt.Columns.Add("ClassId", GetType(Int32))
        dt.Columns.Add("ClassName", GetType(String))
        ' Each FMSClassIds member becomes one row holding its integer and its name, so the combo
        ' column shows the name and stores the integer.
        For Each cls As Integer In System.Enum.GetValues(GetType(FMSClassIds))
            dt.Rows.Add(cls, System.Enum.GetName(GetType(FMSClassIds), cls))
        Next
        dt.AcceptChanges()

        colClassId.DataSource = dt
        colClassId.DisplayMember = "ClassName"
        colClassId.ValueMember = "ClassId"
    End Sub

    Private Sub LoadVorlagen()
        m_Vorlagen = m_ds.RunQuery("SELECT * FROM fmsProjectTemplate where NodeId is NULL OR NodeId = 0 OR NodeId = -1 ORDER BY SORT")
        dgvVorlagen.DataSource = m_Vorlagen
    End Sub

    Private Sub LoadVorlagen(nodeId As Integer)
        m_Vorlagen = m_ds.RunQuery("SELECT * FROM fmsProjectTemplate where NodeId = " & nodeId & " ORDER BY SORT")
        dgvVorlagen.DataSource = m_Vorlagen
    End Sub

    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub m_Vorlagen_RowChanged(sender As Object, e As System.Data.DataRowChangeEventArgs) Handles m_Vorlagen.RowChanged
        If m_RejectEvents Then Exit Sub
        SaveVorlage(e.Row)
    End Sub

    Private Sub m_Vorlagen_RowDeleted(sender As Object, e As System.Data.DataRowChangeEventArgs) Handles m_Vorlagen.RowDeleted
        Dim strSql As String
        ' The Original version is read because the current values of a deleted row cannot be
        ' accessed.
        strSql = "DELETE FROM fmsProjectTemplate WHERE Id = " & e.Row("Id", DataRowVersion.Original)
        m_ds.ExcecuteNonQuery(strSql)
    End Sub

    ''' <summary>
    ''' Saves one row to fmsProjectTemplate at once: updates it when it has an Id, otherwise inserts
    ''' it. m_RejectEvents stays True until the end, also of a failed save, so that writing the new
    ''' Id and AcceptChanges do not raise RowChanged and save again.
    ''' </summary>
    Private Sub SaveVorlage(ByVal dr As DataRow)
        m_RejectEvents = True
        Try

        Dim iumgr As TORTERIO.BLL.InsertUpateManager = New TORTERIO.BLL.InsertUpateManager(m_ds, "fmsProjectTemplate")

        iumgr.AddDataParameter("Name", dr("Name"))
        ' A null ClassId stays null, while a null IsEnabled or IsVorlage is stored as False.
        iumgr.AddDataParameter("ClassId", If(IsDBNull(dr("ClassId")), DBNull.Value, dr("ClassId")))
        iumgr.AddDataParameter("Expression", dr("Expression"))
        iumgr.AddDataParameter("IsEnabled", If(IsDBNull(dr("IsEnabled")), False, dr("IsEnabled")))
        iumgr.AddDataParameter("Icon", dr("Icon"), DbType.Binary)
        ' NodeId comes from the form and not from the row, so saving a row also ties it to the
        ' form's node.
        iumgr.AddDataParameter("NodeId", m_NodeId)
        iumgr.AddDataParameter("SORT", dr("SORT"))
        iumgr.AddDataParameter("IsVorlage", If(IsDBNull(dr("IsVorlage")), False, dr("IsVorlage")))

        If Not IsDBNull(dr("Id")) Then
            iumgr.AddWhereParameter("Id", dr("Id"))
            Call iumgr.PerformUpdate()
        Else
            Call iumgr.PerformInsert()
            ' The new Id is read back as the largest ID in the table; m_RejectEvents keeps this
            ' assignment from starting a second save.
            dr("Id") = iumgr.SelectMaxId("ID")
        End If
        ' Accepts the whole table, so every row is marked unchanged, not only dr.
        m_Vorlagen.AcceptChanges()
        Finally
        m_RejectEvents = False
        End Try
    End Sub

    Private Sub txtExpression_Leave(sender As Object, e As System.EventArgs) Handles txtExpression.Leave
        Dim drv As DataRowView = dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem
        ' Setting the value raises RowChanged, so the expression is saved when the text box loses
        ' focus.
        drv.Row("Expression") = txtExpression.Text
    End Sub

    Private Sub dgvVorlagen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvVorlagen.CellContentClick
        ' RowIndex > -1 leaves out clicks on the column header.
        If e.ColumnIndex = dgvVorlagen.Columns(colDelete.Name).Index And e.RowIndex > -1 Then
            If MsgBox("Möchten Sie diese Vorlage wirklich löschen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim drv As DataRowView = dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem
                Dim id As Integer = drv.Row("Id")
                ' The row is deleted in the database and the table is then reloaded, so RowDeleted
                ' does not fire and no second DELETE is sent.
                m_ds.RunQuery("DELETE FROM fmsProjectTemplate WHERE Id = " & id)
                If m_NodeId > 0 Then
                    LoadVorlagen(m_NodeId)
                Else
                    LoadVorlagen()
                End If
            End If
        End If
    End Sub

    Private Sub dgvVorlagen_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvVorlagen.SelectionChanged
        ' The editors are enabled only when exactly one cell is selected and its row is bound to a
        ' DataRowView.
        If dgvVorlagen.SelectedCells.Count = 1 AndAlso TypeOf (dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem) Is DataRowView Then
            txtExpression.Enabled = True
            txtExpression.Text = CType(dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem, DataRowView).Item("Expression").ToString
            ' Exactly one of the two icon buttons is enabled, depending on whether the row already
            ' has an icon.
            If IsDBNull(CType(dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem, DataRowView).Row("Icon")) Then
                cmdAssignImage.Enabled = True
                cmdDeleteImage.Enabled = False
            Else
                cmdAssignImage.Enabled = False
                cmdDeleteImage.Enabled = True
            End If
        Else
            txtExpression.Enabled = False
            txtExpression.Text = ""
            cmdAssignImage.Enabled = False
            cmdDeleteImage.Enabled = False
        End If
    End Sub

    Private Sub cmsIcon_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim drv As DataRowView = dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem
        ' A row without an Id is saved first, so that it has an Id before anything else is done
        ' with it.
        If IsDBNull(drv.Row("Id")) Then
            SaveVorlage(drv.Row)
        End If
    End Sub

    Private Sub cmdAssignImage_Click(sender As System.Object, e As System.EventArgs) Handles cmdAssignImage.Click
        Dim fd As OpenFileDialog = New OpenFileDialog
        fd.Filter = "Bilder|*.gif;*.jpg;*.png;*.bmp"
        If fd.ShowDialog = DialogResult.OK Then
            Dim img As Bitmap = New Bitmap(fd.FileName)
            Dim ms As IO.MemoryStream = New IO.MemoryStream
            ' Any of the allowed formats is stored as PNG bytes. The bitmap is disposed once it
            ' has been encoded.
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            img.Dispose()

            Dim bytes() As Byte = ms.ToArray

            ' Assigning the bytes raises RowChanged, and SaveVorlage writes them as a binary
            ' parameter.
            CType(dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem, DataRowView).Row("Icon") = bytes
        End If
        fd.Dispose()
    End Sub

    Private Sub cmdDeleteImage_Click(sender As System.Object, e As System.EventArgs) Handles cmdDeleteImage.Click
        ' The cleared icon is saved through RowChanged. The button states change only on the next
        ' selection change.
        CType(dgvVorlagen.SelectedCells(0).OwningRow.DataBoundItem, DataRowView).Row("Icon") = DBNull.Value
    End Sub

    Private Sub bVorlageVerwenden_Click(sender As System.Object, e As System.EventArgs) Handles bVorlageVerwenden.Click
        Dim form As FVorlagenVorlagen = New FVorlagenVorlagen(m_ds, m_NodeId)
        ' The button is visible only in node mode, so m_NodeId is a real node when the list is
        ' reloaded here.
        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            LoadClasses()
            LoadVorlagen(m_NodeId)
        End If
    End Sub
End Class
