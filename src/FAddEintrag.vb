' Creates new entries in the fmsproject table beneath a given entry, or edits one existing entry,
' depending on the mode passed to the constructor. The constructor reads the class id and RKV key
' of that entry. In new mode, FillCmb offers only the child classes allowed under it. Choosing a
' class sets up the fields, suggests keys and shows hints, and cmbRKVId_Validating checks the
' typed key against a per-class pattern. Save goes to InsertEntry or UpdateEntry, which write
' through InsertProject or UpdateProject and collect the resulting ids in AddedIDs. The shared
' members take the data source as an argument, so they also work without an open form.
Imports TORTERIO.XMLStructure
Imports System.IO

Public Class FAddEintrag
    ''' <summary>
    ''' Data source used by every query this form runs, passed through to the shared helpers.
    ''' </summary>
    Private m_datasource As TORTERIODataSource
    ''' <summary>
    ''' In new mode this is the parent under which entries are inserted. In edit mode it is the id
    ''' of the entry being edited, whose row the constructor loads.
    ''' </summary>
    Private m_PID As Integer
    ''' <summary>
    ''' Class id of the entry m_PID. In new mode, FillCmb uses it to decide which child classes may
    ''' be added.
    ''' </summary>
    Private m_ParentClassId As FMSClassIds
    ''' <summary>
    ''' RKV key of the entry m_PID. FillRKVId and GetNextRKVID use it as the prefix for suggested
    ''' keys, and in edit mode it is shown as the entry's own key.
    ''' </summary>
    Private m_ParentRKVId As String
    Private m_Mode As ModeEnum
    ''' <summary>
    ''' Ids returned by the save calls, including groups created on the way. A failed save adds -1,
    ''' which cmdSave_Click removes again.
    ''' </summary>
    Private m_IDsAdded As New List(Of Integer)
    ''' <summary>
    ''' One ComboItem per enum value, keyed by its numeric value. cmbClassId holds these same
    ''' instances, so the constructor can select an item by looking it up here.
    ''' </summary>
    Private m_Elements As New Dictionary(Of Integer, ComboItem)
    ''' <summary>
    ''' Row of the entry being edited. The DWF buttons write into it directly, and UpdateEntry later
    ''' reads its ID, RKV_KEY and DWF.
    ''' </summary>
    Private m_EditRow As DataRow

    ''' <summary>
    ''' Shared by every instance of the dialog, so a path taken from an edited row stays the
    ''' starting point in later dialogs.
    ''' </summary>
    Private Shared m_LastPath As String = Nothing

    Private ReadOnly Property SelectedClassId As FMSClassIds
        Get
            If Me.cmbClassId.SelectedItem IsNot Nothing Then
                Return CType(CType(Me.cmbClassId.SelectedItem, ComboItem).Key, FMSClassIds)
            Else
                ' -1 matches no Case in the Select blocks below, so with nothing selected no
                ' class-specific branch runs.
                Return -1
            End If
        End Get
    End Property

    Private ReadOnly Property SelectedClassName As String
        Get
            If Me.cmbClassId.SelectedItem IsNot Nothing Then
                Return CType(Me.cmbClassId.SelectedItem, ComboItem).Value
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property AddedIDs() As List(Of Integer)
        Get
            Return Me.m_IDsAdded
        End Get
    End Property

    ''' <summary>
    ''' Count controls start hidden; only the Geschossplan branch of cmbClassId_SelectedIndexChanged
    ''' shows them. If any lookup below throws, the rest of the setup is skipped and the dialog
    ''' still opens.
    ''' </summary>
    Public Sub New(ds As TORTERIODataSource, ID As Integer, Mode As ModeEnum)
        InitializeComponent()
        m_datasource = ds
        m_PID = ID
        m_Mode = Mode

        Me.numAnz.Visible = False
        Me.lblAnz.Visible = False
        Me.chk10erSchritte.Visible = False
        Try
            ' ClassIdFromID returns -1 when its query throws. In new mode that reaches Case Else
            ' in FillCmb, which disables both the class list and the save button.
            m_ParentClassId = CType(ClassIdFromID(m_PID), FMSClassIds)
            m_ParentRKVId = RKVIdFromID(m_PID)

            If Mode = ModeEnum.neu Then
                FillCmb()

            Else
                ' In edit mode FillCmb lists every class, so the edited entry's own class can be
                ' selected here. Its SelectedIndex = 0 has already fired the change handler once,
                ' and this selection fires it again for the real class.
                FillCmb()
                Me.cmbClassId.Enabled = False
                ' The lookup uses the integer class id. A value with no enum member throws
                ' KeyNotFoundException, which ends the setup through the Catch.
                Me.cmbClassId.SelectedItem = Me.m_Elements(ClassIdFromID(m_PID))
                m_EditRow = GetRowFromID(ID)
                Me.cmbName.Text = CStr(m_EditRow("Name"))
                Me.tbNameSort.Text = CStr(m_EditRow("NameSort"))
                ' Setting the key fires cmbRKVId_TextChanged, which for an Allgemeiner_Plan can
                ' replace the name and sort text set just above.
                Me.cmbRKVId.Text = m_ParentRKVId

                ' The tooltip is the only place the current DWF path is shown.
                If Not IsDBNull(m_EditRow("DWF")) Then
                    toolTip.SetToolTip(Me.cmdDWF, CStr(m_EditRow("DWF")))
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enum.GetNames and Enum.GetValues both return members ordered by value, so index i pairs a
    ''' name with its value. The cast to Integer() needs the enum's underlying type to be Integer.
    ''' </summary>
    Private Sub FillCmb()
        Dim Names As String() = [Enum].GetNames(GetType(FMSClassIds))
        Dim Values As Integer() = CType([Enum].GetValues(GetType(FMSClassIds)), Integer())
        For i As Integer = 0 To Names.Length - 1
            m_Elements.Add(Values(i), New ComboItem(Names(i), Values(i)))
            If m_Mode = ModeEnum.edit Then
                Me.cmbClassId.Items.Add(m_Elements(Values(i)))
            End If
        Next

        ' Only child classes allowed under the parent's class are offered. For example, a
        ' Liegenschaft parent offers six classes and an Objekt parent offers four.
        If m_Mode = ModeEnum.neu Then
            Select Case m_ParentClassId
                Case FMSClassIds.Grundelement
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Org_Knoten))


                Case FMSClassIds.Org_Knoten
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Liegenschaft))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Org_Knoten))

                Case FMSClassIds.Liegenschaft
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Objekt))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Aussenanlageplan))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Schnitt))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Ansicht))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Gesamte_Grundrisse))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Allgemeiner_Planknoten))

                Case FMSClassIds.Objekt
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Geschossplan))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Ansicht))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Aussenanlageplan))
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Schnitt))

                Case FMSClassIds.Allgemeiner_Planknoten
                    Me.cmbClassId.Items.Add(m_Elements(FMSClassIds.Allgemeiner_Plan))

                ' Any other parent class, including -1 from a failed lookup, allows no children.
                ' The empty list and the save button are disabled.
                Case Else
                    Me.cmbClassId.Enabled = False
                    Me.cmdSave.Enabled = False
            End Select

        End If
        ' Selecting the first item fires cmbClassId_SelectedIndexChanged, which sets up the
        ' fields. This is skipped when the list is disabled, because SelectedIndex = 0 would throw
        ' on an empty list.
        If Me.cmbClassId.Enabled Then
            Me.cmbClassId.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' m_IDsAdded is never cleared. Ids inserted by an earlier click that left the dialog open
        ' still count toward OK on a later click.
        If m_Mode = ModeEnum.neu Then
            Me.InsertEntry()
            ' Setting None keeps the dialog open, so the user can correct a rejected input. Any
            ' added row closes the dialog with OK, unless a save failed (-1); the failed entries
            ' are dropped from the list.
            Me.DialogResult = CType(IIf(m_IDsAdded.Count > 0 AndAlso m_IDsAdded.RemoveAll(Function(i) i = -1) = 0, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.None), System.Windows.Forms.DialogResult)
        Else
            ' UpdateEntry adds either the edited id or -1. A validation message adds nothing, so
            ' the list stays empty and the dialog stays open.
            Me.UpdateEntry()
            Me.DialogResult = CType(IIf(m_IDsAdded.Count > 0 AndAlso m_IDsAdded.RemoveAll(Function(i) i = -1) = 0, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.None), System.Windows.Forms.DialogResult)
        End If
    End Sub

    ''' <summary>
    ''' A field must be filled only while it is enabled. The key is disabled for Org_Knoten, and the
    ''' name is disabled for Aussenanlageplan and Geschossplan. If one check fails, a message names
    ''' the missing field, and the key is reported before the name.
    ''' </summary>
    Private Sub InsertEntry()
        'check for rkvkey existing
        If (Me.cmbRKVId.Text <> String.Empty OrElse Not Me.cmbRKVId.Enabled) AndAlso (Me.cmbName.Text <> String.Empty OrElse Not Me.cmbName.Enabled) Then
                Dim rkvkey As String = Me.cmbRKVId.Text
                Dim name As String = Me.cmbName.Text
                Dim namesort As String = Me.tbNameSort.Text.ToString
                Dim id As Integer
                Dim groupId As Integer

                ' A result above zero means a row with this key already exists. Both 0 and -1 (a
                ' failed lookup) let the insert go ahead.
                Dim existingId As Integer = IDFromRKVId(rkvkey, m_datasource)

                If existingId > 0 Then
                    MsgBox("RKV-Id bereits vorhanden!", MsgBoxStyle.Exclamation, "Speichern...")
                    Return
                End If

                Select Case SelectedClassId

                    ' Views are grouped under a node whose key is the typed key with its last two
                    ' characters replaced by "00". For example, "123456-ANO" gives the group key
                    ' "123456-A00". The group is created under m_PID if it is missing, and the
                    ' view is inserted beneath it. Validation rejects view keys ending in "00", so
                    ' a view cannot collide with its group.
                    Case FMSClassIds.Ansicht
                        Dim neueRKVId As String = Strings.Left(rkvkey, rkvkey.Length - 2) + "00"
                        groupId = IDFromRKVId(neueRKVId, m_datasource)
                        If groupId <= 0 Then
                            groupId = InsertProject("Ansichten", neueRKVId, "z", "Ansichten", m_PID, FMSClassIds.Ansicht, neueRKVId, cmdDWF.Tag)
                            m_IDsAdded.Add(groupId)
                        End If

                        id = InsertProject(name, rkvkey, name, rkvkey, groupId, FMSClassIds.Ansicht, rkvkey, cmdDWF.Tag)
                        m_IDsAdded.Add(id)


                    ' The group key is the first six characters plus "-GES". For example,
                    ' "123456-000-GES" gives "123456-GES". The group is created under m_PID with
                    ' sort text "zz" if it does not exist yet.
                    Case FMSClassIds.Gesamte_Grundrisse
                        Dim neueRKVId As String = Strings.Left(rkvkey, 6) + "-GES"
                        groupId = IDFromRKVId(neueRKVId, m_datasource)
                        If groupId <= 0 Then
                            groupId = InsertProject("Gesamte Grundrisse", neueRKVId, "zz", "Gesamte Grundrisse", m_PID, FMSClassIds.Gesamte_Grundrisse, neueRKVId, cmdDWF.Tag)
                            m_IDsAdded.Add(groupId)
                        End If
                        id = InsertProject(name, rkvkey, name, rkvkey, groupId, FMSClassIds.Gesamte_Grundrisse, rkvkey, cmdDWF.Tag)
                        m_IDsAdded.Add(id)

                    ' Both classes are inserted directly under m_PID, and the class written is the
                    ' one selected.
                    Case FMSClassIds.Allgemeiner_Planknoten, FMSClassIds.Allgemeiner_Plan
                        id = InsertProject(name, rkvkey, name, rkvkey, m_PID, SelectedClassId, rkvkey, cmdDWF.Tag)
                        m_IDsAdded.Add(id)

                    ' Same grouping as Ansicht. For example, "123456-S11" belongs under the group
                    ' "123456-S00", named "Schnitte".
                    Case FMSClassIds.Schnitt
                        Dim neueRKVId As String = Strings.Left(rkvkey, rkvkey.Length - 2) + "00"
                        groupId = IDFromRKVId(neueRKVId, m_datasource)
                        If groupId <= 0 Then
                            groupId = InsertProject("Schnitte", neueRKVId, "z", "Schnitte", m_PID, FMSClassIds.Schnitt, neueRKVId, cmdDWF.Tag)
                            m_IDsAdded.Add(groupId)
                        End If

                        id = InsertProject(name, rkvkey, name, rkvkey, groupId, FMSClassIds.Schnitt, rkvkey, cmdDWF.Tag)
                        m_IDsAdded.Add(id)

                    ' The name and sort text are fixed. The name field is disabled and filled with
                    ' the same text by the class change handler.
                    Case FMSClassIds.Aussenanlageplan
                        id = InsertProject("Aussenanlagenplan", rkvkey, "0", rkvkey, m_PID, FMSClassIds.Aussenanlageplan, rkvkey, cmdDWF.Tag)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Liegenschaft
                        id = InsertProject(name, rkvkey, name, rkvkey, m_PID, FMSClassIds.Liegenschaft, rkvkey, cmdDWF.Tag)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Objekt
                        id = InsertProject(name, rkvkey, name, rkvkey, m_PID, FMSClassIds.Objekt, rkvkey, cmdDWF.Tag)
                        m_IDsAdded.Add(id)

                    ' The key field is disabled for this class, so the name is written into name2,
                    ' tooltip and rkv_key as well.
                    Case FMSClassIds.Org_Knoten
                        id = InsertProject(name, name, name, name, m_PID, FMSClassIds.Org_Knoten, name, cmdDWF.Tag)
                        m_IDsAdded.Add(id)

                    ' Inserts one or more floors, starting from the typed key and counting up as
                    ' set by numAnz.
                    Case FMSClassIds.Geschossplan
                        Dim addParam As Integer = 1 'Step for lopp
                        Dim anzParam As Integer = CInt(Me.numAnz.Value)
                        If Me.chk10erSchritte.Checked Then 'zb. 090,100,110
                            addParam = 10
                            ' The count is multiplied by ten, so with step 10 the loop still
                            ' yields numAnz entries. Example: a count of 3 becomes 30,
                            ' i runs 1, 11, 21, and 0, 10 and 20 are added to the starting floor
                            ' number.
                            anzParam *= 10
                        End If
                        ' Keeps everything after the 11-character prefix. For example,
                        ' "123456-123-100" gives "100".
                        Dim RKVId As String = Me.cmbRKVId.Text.Substring(11)
                        Dim IsNum As Boolean = IsNumeric(RKVId)
                        Dim neueRKVId As String
                        ' The chosen DWF path is stored on the button's Tag in new mode.
                        ' InsertGeschossplan renames its file part for each floor.
                        Dim neueDwfPath As String = CStr(Me.cmdDWF.Tag)

                        If IsNum Then
                            For i As Integer = 1 To anzParam Step addParam
                                ' The new key is the prefix plus the floor number, padded to three
                                ' digits. For example, a start of "100" with a count of 3 and step
                                ' 1 gives keys ending in 100, 101 and 102.
                                neueRKVId = Me.cmbRKVId.Text.Substring(0, 11) & Format(CInt(RKVId) + (i - 1), "000")
                                ' Floors whose key already exists are skipped, so existing floors
                                ' in the range are left as they are.
                                Me.InsertGeschossplan(neueDwfPath, neueRKVId, namesort)
                            Next
                        Else
                            ' A non-numeric last part cannot be counted up, so exactly one entry
                            ' is inserted with the typed key.
                            neueRKVId = Me.cmbRKVId.Text
                            Me.InsertGeschossplan(neueDwfPath, neueRKVId, namesort)
                        End If
                End Select

        ElseIf Me.cmbRKVId.Text = String.Empty AndAlso Me.cmbRKVId.Enabled Then
            ' Reached only when the first condition failed. The key is reported before the name.
            MsgBox("Die RKV-Id muss ausgefüllt werden!", MsgBoxStyle.Exclamation, "Speichern...")
        ElseIf Me.cmbName.Text = String.Empty AndAlso Me.cmbName.Enabled Then
            MsgBox("Die Name muss ausgefüllt werden!", MsgBoxStyle.Exclamation, "Speichern...")
        End If

    End Sub

    ''' <summary>
    ''' Inserts one floor below m_PID. The name is derived from the key because the name field is
    ''' disabled for this class.
    ''' </summary>
    Private Sub InsertGeschossplan(ByVal dwf As String, ByVal newRkvKey As String, ByVal nameSort As String)
        Try
            Dim existingId As Integer = IDFromRKVId(newRkvKey, m_datasource)

            ' If the DWF file name is the starting key plus ".dwf" (case-insensitive), it is
            ' swapped for the new key. For example, a file "123456-123-100.dwf" becomes
            ' "123456-123-101.dwf" for the next floor. Any other path is used unchanged for every
            ' floor.
            If Strings.Right(dwf, Me.cmbRKVId.Text.Length + 4).ToLower = Me.cmbRKVId.Text.ToLower & ".dwf" Then
                dwf = Strings.Left(dwf, dwf.Length - Me.cmbRKVId.Text.Length - 4) + newRkvKey & ".dwf"
            End If

            ' An existing key adds nothing to m_IDsAdded. If every floor in the range exists, the
            ' list stays empty and cmdSave_Click leaves the dialog open.
            If existingId <= 0 Then
                Dim planName As String = GeschossName(newRkvKey, Me.chk10erSchritte.Checked)
                ' The instance overload shows its own error message when the result is -1, and the
                ' -1 is still added to the list.
                Dim id As Integer = InsertProject(planName, newRkvKey, nameSort, newRkvKey, m_PID, FMSClassIds.Geschossplan, newRkvKey, dwf)
                m_IDsAdded.Add(id)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same required-field rule as InsertEntry. The parent is not changed, because
    ''' UpdateProject does not set parentid.
    ''' </summary>
    Private Sub UpdateEntry()
        'check for rkvkey existing
        If (Me.cmbRKVId.Text <> String.Empty OrElse Not Me.cmbRKVId.Enabled) AndAlso (Me.cmbName.Text <> String.Empty OrElse Not Me.cmbName.Enabled) Then
                Dim rkvkey As String = Me.cmbRKVId.Text
                Dim name As String = Me.cmbName.Text
                Dim namesort As String = Me.tbNameSort.Text.ToString
                Dim id As Integer
                ' The DWF buttons change m_EditRow directly, so this picks up a chosen or cleared
                ' file. DBNull gives an empty text, which UpdateProject stores as DBNull again.
                Dim DWF As String = m_EditRow("DWF").ToString

                ' The duplicate check runs only when the key changed, ignoring case. Otherwise the
                ' entry would find itself and could never be saved.
                If m_EditRow("RKV_KEY").ToString.ToLower <> Me.cmbRKVId.Text.ToLower Then
                    Dim existingId As Integer = IDFromRKVId(rkvkey, m_datasource)
                    If existingId > 0 Then
                        MsgBox("RKV-Id bereits vorhanden!", MsgBoxStyle.Exclamation, "Speichern...")
                        Return
                    End If
                End If

                Dim editId As Integer = CInt(m_EditRow("ID"))
                Select Case SelectedClassId
                    Case FMSClassIds.Ansicht
                        id = UpdateProject(name, rkvkey, namesort, rkvkey, editId, FMSClassIds.Ansicht, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Gesamte_Grundrisse
                        id = UpdateProject(name, rkvkey, namesort, rkvkey, editId, FMSClassIds.Gesamte_Grundrisse, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Allgemeiner_Planknoten
                        id = UpdateProject(name, rkvkey, namesort, rkvkey, editId, FMSClassIds.Allgemeiner_Planknoten, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Schnitt
                        id = UpdateProject(name, rkvkey, namesort, rkvkey, editId, FMSClassIds.Schnitt, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Aussenanlageplan
                        ' Aussenanlageplan always gets sort text "0", matching InsertEntry.
                        id = UpdateProject(name, rkvkey, "0", rkvkey, editId, FMSClassIds.Aussenanlageplan, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Liegenschaft
                        id = UpdateProject(name, rkvkey, namesort, rkvkey, editId, FMSClassIds.Liegenschaft, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Objekt
                        id = UpdateProject(name, rkvkey, namesort, rkvkey, editId, FMSClassIds.Objekt, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Org_Knoten
                        ' Org_Knoten has no editable key, so the name is written into the key
                        ' fields as well, as on insert.
                        id = UpdateProject(name, name, namesort, name, editId, FMSClassIds.Org_Knoten, name, DWF)
                        m_IDsAdded.Add(id)

                    Case FMSClassIds.Geschossplan, FMSClassIds.Allgemeiner_Plan
                        id = UpdateProject(name, rkvkey, namesort, rkvkey, editId, SelectedClassId, rkvkey, DWF)
                        m_IDsAdded.Add(id)

                End Select

        ElseIf Me.cmbRKVId.Text = String.Empty AndAlso Me.cmbRKVId.Enabled Then
            MsgBox("Die RKV-Id muß ausgefüllt werden!", MsgBoxStyle.Exclamation, "Speichern...")
        ElseIf Me.cmbName.Text = String.Empty AndAlso Me.cmbName.Enabled Then
            MsgBox("Die Name muß ausgefüllt werden!", MsgBoxStyle.Exclamation, "Speichern...")
        End If
    End Sub

    ''' <summary>
    ''' Updates an entry without the form. The class is read from the row's ClassId, and there is no
    ''' duplicate-key check. A class not listed here leaves result at -1, so the function returns
    ''' False. It returns True only when UpdateProject succeeds, and any exception gives False. No
    ''' message is shown because the shared overload is used.
    ''' </summary>
    Public Shared Function UpdateEntry(rkvID As String, name As String, nameSort As String, dwf As String, row As DataRow, datasource As TORTERIODataSource) As Boolean
        Dim retval As Boolean = False
        Try

            If rkvID <> String.Empty AndAlso name <> String.Empty Then
                Dim result As Integer = -1
                'projekt ist vorhanden
                Select Case row("ClassId")

                    Case FMSClassIds.Ansicht
                        result = UpdateProject(name, rkvID, nameSort, rkvID, CInt(row("ID")), FMSClassIds.Ansicht, rkvID, dwf, datasource)
                    Case FMSClassIds.Gesamte_Grundrisse
                        result = UpdateProject(name, rkvID, nameSort, rkvID, CInt(row("ID")), FMSClassIds.Gesamte_Grundrisse, rkvID, dwf, datasource)
                    Case FMSClassIds.Schnitt
                        result = UpdateProject(name, rkvID, nameSort, rkvID, CInt(row("ID")), FMSClassIds.Schnitt, rkvID, dwf, datasource)
                    Case FMSClassIds.Aussenanlageplan
                        result = UpdateProject(name, rkvID, "0", rkvID, CInt(row("ID")), FMSClassIds.Aussenanlageplan, rkvID, dwf, datasource)
                    Case FMSClassIds.Liegenschaft
                        result = UpdateProject(name, rkvID, nameSort, rkvID, CInt(row("ID")), FMSClassIds.Liegenschaft, rkvID, dwf, datasource)
                    Case FMSClassIds.Objekt
                        result = UpdateProject(name, rkvID, nameSort, rkvID, CInt(row("ID")), FMSClassIds.Objekt, rkvID, dwf, datasource)
                    Case FMSClassIds.Org_Knoten
                        result = UpdateProject(name, name, nameSort, name, CInt(row("ID")), FMSClassIds.Org_Knoten, name, dwf, datasource)
                    Case FMSClassIds.Geschossplan
                        result = UpdateProject(name, rkvID, nameSort, rkvID, CInt(row("ID")), FMSClassIds.Geschossplan, rkvID, dwf, datasource)
                End Select
                If result > -1 Then
                    retval = True
                End If
            End If
        Catch ex As Exception
            retval = False
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Closes without saving. Rows inserted by earlier save clicks stay in the database and in
    ''' AddedIDs.
    ''' </summary>
    Private Sub cmdclose_Click(sender As Object, e As EventArgs) Handles cmdclose.Click
        Me.Close()
    End Sub

    Private Sub cmbName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbName.KeyPress
    End Sub

    Private Sub tbName2_Leave(sender As Object, e As EventArgs)
        If Me.cmbClassId.Text <> "Aussenanlageplan" Then
            Me.cmbName.Text = GeschossName(Me.cmbRKVId.Text, Me.chk10erSchritte.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Only for Allgemeiner_Plan, the name and sort text follow the key. For example,
    ''' "123456-123-101" gives the name "1. OG" and the sort text "101". This also runs when the
    ''' code sets the text, as FillRKVId and the constructor do.
    ''' </summary>
    Private Sub cmbRKVId_TextChanged(sender As Object, e As EventArgs) Handles cmbRKVId.TextChanged
        Select Case SelectedClassId
            Case FMSClassIds.Allgemeiner_Plan
                Me.cmbName.Text = GeschossName(Me.cmbRKVId.Text, Me.chk10erSchritte.Checked)
                Me.tbNameSort.Text = Strings.Right(Me.cmbRKVId.Text, 3)
        End Select

    End Sub

    ''' <summary>
    ''' The count controls are hidden again on every change, and only the Geschossplan branch shows
    ''' them.
    ''' </summary>
    Private Sub cmbClassId_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbClassId.SelectedIndexChanged
        Me.numAnz.Visible = False
        Me.lblAnz.Visible = False
        Me.chk10erSchritte.Visible = False

        If Me.m_Mode = ModeEnum.neu Then
            ' In new mode the name is cleared, so text from the previously selected class does not
            ' carry over.
            Me.cmbName.Text = ""
            Me.cmbName.Enabled = True
            Select Case SelectedClassId

                ' With the key disabled, InsertEntry skips the required-key check and
                ' cmbRKVId_Validating skips the pattern check.
                Case FMSClassIds.Org_Knoten, FMSClassIds.Grundelement
                    Me.cmbRKVId.Enabled = False

                Case FMSClassIds.Liegenschaft, FMSClassIds.Objekt, FMSClassIds.Aussenanlageplan, FMSClassIds.Schnitt, FMSClassIds.Ansicht, FMSClassIds.Gesamte_Grundrisse, FMSClassIds.Allgemeiner_Planknoten
                    Me.cmbRKVId.Enabled = True

                    If SelectedClassId = FMSClassIds.Liegenschaft Then
                        ' Suggests the next free numeric six-character key. FillRKVId adds no
                        ' items for this class, so this text stays in the box.
                        Me.cmbRKVId.Text = GetNextRKVID(6, True)
                    End If
                    If SelectedClassId = FMSClassIds.Objekt Then
                        ' Suggests the next free ten-character key below the parent's key. For
                        ' example, "123456-007" gives "123456-008".
                        Me.cmbRKVId.Text = GetNextRKVID(10, False, m_ParentRKVId)
                    End If
                    If SelectedClassId = FMSClassIds.Aussenanlageplan Then
                        Me.cmbName.Text = "Aussenanlagenplan"
                        Me.cmbName.Enabled = False
                    End If

                Case FMSClassIds.Geschossplan
                    Me.cmbRKVId.Enabled = True
                    ' The name is disabled because InsertGeschossplan derives each floor's name
                    ' from its key.
                    Me.cmbName.Enabled = False
                    Me.cmbRKVId.Text = GetNextRKVID(14, False, m_ParentRKVId)
                    Me.numAnz.Visible = True
                    Me.lblAnz.Visible = True
                    Me.chk10erSchritte.Visible = True
            End Select

            ' FillRKVId runs after the class branch and selects its first suggestion whenever it
            ' adds items. SetInfos then updates the hint markers.
            FillRKVId()
            SetInfos()
        Else
            ' In edit mode, only the enabled state changes. The loaded values are kept, and no
            ' keys are suggested.
            Select Case SelectedClassId

                Case FMSClassIds.Org_Knoten, FMSClassIds.Grundelement
                    Me.cmbRKVId.Enabled = False

                Case FMSClassIds.Liegenschaft, FMSClassIds.Objekt, FMSClassIds.Aussenanlageplan, FMSClassIds.Schnitt, FMSClassIds.Ansicht, FMSClassIds.Gesamte_Grundrisse, FMSClassIds.Allgemeiner_Planknoten
                    Me.cmbRKVId.Enabled = True

                Case FMSClassIds.Geschossplan
                    Me.cmbRKVId.Enabled = True
                    Me.cmbName.Enabled = True
            End Select

        End If
        ' The DWF buttons are hidden for Org_Knoten, Liegenschaft and Objekt, and shown for every
        ' other class.
        If SelectedClassId = FMSClassIds.Org_Knoten Or SelectedClassId = FMSClassIds.Liegenschaft Or SelectedClassId = FMSClassIds.Objekt Then
            Me.cmdDWF.Visible = False
            Me.cmdDWFClear.Visible = False
        Else
            Me.cmdDWF.Visible = True
            Me.cmdDWFClear.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the key drop-down with suggestions built from the parent's key plus class-specific
    ''' suffixes. The user can still type any other key. For example, a parent "123456-123" with
    ''' Geschossplan gives "123456-123-097" through "123456-123-109".
    ''' </summary>
    Private Sub FillRKVId()
        Me.cmbRKVId.Items.Clear()
        Select Case SelectedClassId
            Case FMSClassIds.Ansicht
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-ANN")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-ANO")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-AOO")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-ASO")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-ASS")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-ASW")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-AWW")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-ANW")

            Case FMSClassIds.Gesamte_Grundrisse
                ' For a six-character parent this gives "123456-000-GES", which matches the
                ' pattern cmbRKVId_Validating checks for this class.
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-000-GES")

            Case FMSClassIds.Allgemeiner_Planknoten
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-APK")

            Case FMSClassIds.Schnitt
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S11")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S22")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S33")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S44")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S55")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S66")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S77")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S88")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-S99")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SAA")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SBB")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SCC")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SDD")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SEE")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SFF")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SGG")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SHH")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-SII")

            Case FMSClassIds.Geschossplan, FMSClassIds.Allgemeiner_Plan
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-097")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-098")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-099")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-100")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-101")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-102")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-103")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-104")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-105")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-106")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-107")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-108")
                Me.cmbRKVId.Items.Add(m_ParentRKVId & "-109")

            Case FMSClassIds.Aussenanlageplan
                ' A suffix is suggested only for parent keys of 6 or 10 characters. For example,
                ' "123456-000" or "123456-123-000". Any other length gets no suggestion.
                If m_ParentRKVId.Length = 10 Then
                    Me.cmbRKVId.Items.Add(m_ParentRKVId & "-000")
                ElseIf m_ParentRKVId.Length = 6 Then
                    Me.cmbRKVId.Items.Add(m_ParentRKVId & "-000")
                End If
        End Select

        ' Selecting the first item sets the key text, which fires cmbRKVId_TextChanged.
        If Me.cmbRKVId.Items.Count > 0 Then
            Me.cmbRKVId.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Both controls start with an empty text, so a hint from a previously selected class does not
    ''' stay behind.
    ''' </summary>
    Private Sub SetInfos()
        Me.infoPro.SetError(Me.cmbName, String.Empty)
        Me.infoPro.SetError(Me.cmbRKVId, String.Empty)

        Dim rkvtext As String = ""

        Select Case SelectedClassId
            Case FMSClassIds.Ansicht
                rkvtext = My.Resources.msgInfoAnsichten
            Case FMSClassIds.Schnitt, FMSClassIds.Gesamte_Grundrisse
                rkvtext = My.Resources.msgInfoSchnitte
            Case FMSClassIds.Aussenanlageplan
                rkvtext = My.Resources.msgInfoAussenanlageplan
            Case FMSClassIds.Geschossplan
                rkvtext = My.Resources.msgInfoPlan
            Case FMSClassIds.Liegenschaft, FMSClassIds.Objekt
                rkvtext = My.Resources.msgInfoLiegObj
            Case FMSClassIds.Org_Knoten
                ' Org_Knoten has no key field in use, so its hint goes on the name field.
                Me.infoPro.SetError(Me.cmbName, My.Resources.msgInfoOrg)
        End Select
        Me.infoPro.SetError(Me.cmbRKVId, rkvtext)
    End Sub

    ''' <summary>
    ''' Checks only an enabled, non-empty key; an empty key is left to the required-field check on
    ''' save. In the Like patterns, "?" matches any single character and "#" matches a single digit.
    ''' </summary>
    Private Sub cmbRKVId_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbRKVId.Validating
        If Me.cmbRKVId.Enabled Then
            Dim rkv As String = Me.cmbRKVId.Text
            Dim fehlertext As String = ""
            If rkv.Length > 0 Then
                Select Case SelectedClassId
                    Case FMSClassIds.Ansicht
                        ' Accepts forms such as "123456-ANO" or "123456-123-ANO". A key ending in
                        ' "00" is rejected because InsertEntry builds the group key that way.
                        If (rkv.Length > 6 AndAlso (rkv Like "??????-A??" OrElse rkv Like "??????-###-A??")) And Strings.Right(rkv, 2) <> "00" Then
                        Else
                            fehlertext = "Die angegebene RKV-Id ist leider nicht gültig!" & vbNewLine
                            fehlertext &= "Mögliche Eingaben sind z.B. 123456-ANO." & vbNewLine
                        End If

                    Case FMSClassIds.Gesamte_Grundrisse
                        If rkv.Length > 6 AndAlso rkv Like "??????-###-GES" Then
                        Else
                            fehlertext = "Die angegebene RKV-Id ist leider nicht gültig!" & vbNewLine
                            fehlertext &= "Mögliche Eingaben sind z.B. 123456-000-GES." & vbNewLine
                        End If

                    Case FMSClassIds.Schnitt
                        ' Same rule as Ansicht, with "S" in place of "A". For example,
                        ' "123456-S11" is accepted but "123456-S00" is not.
                        If ((rkv.Length > 6 AndAlso (rkv Like "??????-S??" OrElse rkv Like "??????-###-S??")) And Strings.Right(rkv, 2) <> "00") Then
                        Else
                            fehlertext = "Die angegebene RKV-Id ist leider nicht gültig!" & vbNewLine
                            fehlertext &= "Mögliche Eingaben sind z.B. 123456-S11." & vbNewLine
                        End If

                    Case FMSClassIds.Aussenanlageplan
                        If rkv.Length > 6 AndAlso (rkv Like "??????-000" OrElse rkv Like "??????-###-000") Then
                        Else
                            fehlertext = "Die angegebene RKV-Id ist leider nicht gültig!" & vbNewLine
                            fehlertext &= "Mögliche Eingaben sind z.B. 123456-000 oder 123456-123-000." & vbNewLine
                        End If

                    Case FMSClassIds.Geschossplan, FMSClassIds.Allgemeiner_Plan
                        If rkv.Length > 6 AndAlso rkv Like "??????-???-???" Then
                        Else
                            fehlertext = "Die angegebene RKV-Id ist leider nicht gültig!" & vbNewLine
                            fehlertext &= "Mögliche Eingaben sind z.B. 123456-123-100." & vbNewLine
                        End If

                    Case FMSClassIds.Liegenschaft
                        ' A Liegenschaft key must be exactly six characters long, and an Objekt
                        ' key exactly six, a dash and three more.
                        If rkv Like "??????" Then
                        Else
                            fehlertext = "Die angegebene RKV-Id ist leider nicht gültig!" & vbNewLine
                            fehlertext &= "Mögliche Eingaben sind z.B. 123456." & vbNewLine
                        End If

                    Case FMSClassIds.Objekt
                        If rkv Like "??????-???" Then
                        Else
                            fehlertext = "Die angegebene RKV-Id ist leider nicht gültig!" & vbNewLine
                            fehlertext &= "Mögliche Eingaben sind z.B. 123456-123." & vbNewLine
                        End If
                End Select
                errPro.SetError(cmbRKVId, fehlertext)
                ' Cancelling the Validating event keeps focus in the key field until the key
                ' matches. errPro shows the reason next to the field.
                e.Cancel = (fehlertext.Length > 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the form's data source and shows an error message when the insert returns -1.
    ''' checkRKVKey keeps its default of False here.
    ''' </summary>
    Private Overloads Function InsertProject(Name As String, Name2 As String, NameSort As String, ToolTip As String, ParentId As Integer, ClassId As FMSClassIds, RKVId As String, DWF As String) As Integer
        InsertProject = InsertProject(Name, Name2, NameSort, ToolTip, ParentId, ClassId, RKVId, DWF, m_datasource)
        If InsertProject = -1 Then MsgBox("Fehler beim Speichern der Daten", MsgBoxStyle.Critical)
    End Function

    ''' <summary>
    ''' Inserts one row with parameter values, plus fixed values for floorid, rkv, legendid, the
    ''' coordinates and enabled. An empty DWF is stored as DBNull. With checkRKVKey, a row that
    ''' already has this key is not inserted again, and its id is returned instead. After an insert,
    ''' the id returned is the largest ID in the table. Any exception gives -1.
    ''' </summary>
    Public Overloads Shared Function InsertProject(Name As String, Name2 As String, NameSort As String, ToolTip As String, ParentId As Integer, ClassId As FMSClassIds, RKVId As String, DWF As String, datasource As TORTERIODataSource, Optional checkRKVKey As Boolean = False) As Integer
        Try
            Dim insert As Boolean = True
            Dim insertCmd As String = "insert into fmsproject(name,name2,namesort,tooltip,parentid,classid,rkv_key,floorid,rkv,legendid,x,y,dx,dy,enabled,dwf) values "
            insertCmd += " (@name,@name2,@namesort,@tooltip,@pid,@classid,@rkvid,0,'RKV',0,0,0,0,0,'Y',@dwf)"
            Dim param(7) As System.Data.Common.DbParameter
            param(0) = datasource.GetNewParameter("name", Name)
            param(1) = datasource.GetNewParameter("name2", Name2)
            param(2) = datasource.GetNewParameter("namesort", NameSort)
            param(3) = datasource.GetNewParameter("tooltip", ToolTip)
            param(4) = datasource.GetNewParameter("pid", ParentId)
            param(5) = datasource.GetNewParameter("classid", ClassId)
            param(6) = datasource.GetNewParameter("rkvid", RKVId)
            param(7) = datasource.GetNewParameter("dwf", IIf(DWF = String.Empty, DBNull.Value, DWF))

            If checkRKVKey Then
                Dim existingId As String = datasource.GetValue("select ID from fmsproject where RKV_KEY = '" & Replace(RKVId, "'", "''") & "'")
                ' A lookup that returns Nothing is taken to mean that no row has this key.
                If existingId IsNot Nothing Then
                    insert = False
                End If
            End If

            If insert Then
                datasource.ExcecuteNonQuery(insertCmd, param)
                Return CInt(datasource.GetValue("SELECT Max(ID) FROM fmsProject"))
            Else
                Return CInt(datasource.GetValue("SELECT ID FROM fmsProject where RKV_KEY = '" & Replace(RKVId, "'", "''") & "'"))
            End If


        Catch ex As Exception

        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Uses the form's data source and shows an error message when the update returns -1.
    ''' </summary>
    Private Overloads Function UpdateProject(Name As String, Name2 As String, NameSort As String, ToolTip As String, Id As Integer, ClassId As FMSClassIds, RKVId As String, DWF As String) As Integer
        UpdateProject = UpdateProject(Name, Name2, NameSort, ToolTip, Id, ClassId, RKVId, DWF, m_datasource)
        If UpdateProject = -1 Then MsgBox("Fehler beim Speichern der Daten", MsgBoxStyle.Critical)
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of the row with this id, and leaves parentid and the other
    ''' columns unchanged. The id passed in is returned whenever the command does not throw, no
    ''' matter how many rows it changed. An exception gives -1.
    ''' </summary>
    Public Overloads Shared Function UpdateProject(Name As String, Name2 As String, NameSort As String, ToolTip As String, Id As Integer, ClassId As FMSClassIds, RKVId As String, DWF As String, datasource As TORTERIODataSource) As Integer
        Try
            Dim updateCmd As String = "update fmsproject set name=@name,name2=@name2,namesort=@namesort,tooltip=@tooltip, "
            updateCmd += "classid=@classid,rkv_key=@rkvid,dwf=@dwf where id=@id"
            Dim param(7) As System.Data.Common.DbParameter
            param(0) = datasource.GetNewParameter("name", Name)
            param(1) = datasource.GetNewParameter("name2", Name2)
            param(2) = datasource.GetNewParameter("namesort", NameSort)
            param(3) = datasource.GetNewParameter("tooltip", ToolTip)
            param(4) = datasource.GetNewParameter("id", Id)
            param(5) = datasource.GetNewParameter("classid", ClassId)
            param(6) = datasource.GetNewParameter("rkvid", RKVId)
            param(7) = datasource.GetNewParameter("dwf", IIf(DWF = String.Empty, DBNull.Value, DWF))
            datasource.ExcecuteNonQuery(updateCmd, param)
            Return Id
        Catch ex As Exception

        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Returns -1 only when the query throws.
    ''' </summary>
    Private Function ClassIdFromID(ID As Integer) As Integer
        Try
            Return CInt(m_datasource.GetValue("SELECT CLASSID FROM FMSPROJECT WHERE ID=" & ID))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Private Function RKVIdFromID(ID As Integer) As String
        Try
            Return CStr(m_datasource.GetValue("SELECT RKV_KEY FROM FMSPROJECT WHERE ID=" & ID))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Single quotes in the key are doubled so it fits inside the SQL literal. Returns -1 when the
    ''' query throws, and callers treat any value of 0 or less as "not found".
    ''' </summary>
    Public Shared Function IDFromRKVId(RKVID As String, datasource As TORTERIODataSource) As Integer
        Try
            Return CInt(datasource.GetValue("SELECT ID FROM FMSPROJECT WHERE RKV_KEY='" & Replace(RKVID, "'", "''") & "'"))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' With Parent = True, this selects by ParentId and returns the first child row. Rows(0) throws
    ''' when nothing matches, so an empty result gives Nothing.
    ''' </summary>
    Private Function GetRowFromID(ID As Integer, Optional Parent As Boolean = False) As DataRow
        Try
            Return m_datasource.RunQuery("SELECT * FROM fmsProject WHERE " & IIf(Parent, "ParentId=", "ID=") & ID).Rows(0)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the third dash-separated part of the key as a floor number, where 100 is the ground
    ''' floor. For example, "102" gives "2. OG" and "098" gives "2. UG". In ten-step mode the last
    ''' digit of the distance is dropped, so "120" gives "2. OG" and "080" gives "2. UG". A
    ''' non-numeric part is returned as it is. A key with fewer than three parts gives "".
    ''' </summary>
    Public Shared Function GeschossName(RKVId As String, Schritte10er As Boolean) As String
        Try
            Dim cols As String() = RKVId.Split("-"c)
            If cols.Length >= 3 AndAlso cols(2) <> String.Empty Then
                If IsNumeric(cols(2)) Then
                    Select Case CInt(cols(2))
                        Case 100
                            Return "EG"
                        Case Is > 100
                            If Not Schritte10er Then
                                Return (CInt(cols(2)) - 100) & ". OG"
                            Else
                                Dim distance As String = CStr(CInt(cols(2)) - 100)
                                Return distance.Substring(0, distance.Length - 1) & ". OG"
                            End If
                        Case Else
                            If Not Schritte10er Then
                                Return (100 - CInt(cols(2))) & ". UG"
                            Else
                                Dim distance As String = CStr((100 - CInt(cols(2))))
                                Return distance.Substring(0, distance.Length - 1) & ". UG"
                            End If
                    End Select
                Else
                    Return cols(2)
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Umwandeln der RKV-ID in den Geschossnamen", MsgBoxStyle.Critical)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The largest key of the given length is also the numerically largest, because keys of fixed
    ''' length are zero-padded and MAX compares text. Base limits the search to keys under that
    ''' prefix, and the filter leaves out keys sorting at or above '999999'. The result is that key
    ''' with its last numeric part increased by one.
    ''' </summary>
    Private Overloads Function GetNextRKVID(RKVLen As Integer, Numeric As Boolean, Optional Base As String = "") As String
        Try
            Dim command As String = "select max(rkv_key) as maxID from fmsproject " & vbNewLine
            command = command & "where len(rkv_key)=" & RKVLen & IIf(Numeric, " and isnumeric(rkv_key)=1 ", " ") & " and rkv_key < '999999'"
            If Base <> String.Empty Then
                command = command & " and Left(rkv_key," & Base.Length & ")='" & Replace(Base, "'", "''") & "' "
            End If
            Dim maxKey As Object = m_datasource.GetValue(command)
            Dim maxKeyText As String = maxKey.ToString
            Select Case maxKeyText.Length
                Case 6
                    'Liegenschaft 000000-999999
                    Return Format(Val(maxKey) + 1, "000000")
                Case 10
                    'Objekt 001-999
                    Return Strings.Left(CStr(maxKey), 6) & "-" & Format(Val(Strings.Right(CStr(maxKey), 3)) + 1, "000")
                Case 14
                    'Geschossplan 100-999
                    Return Strings.Left(CStr(maxKey), 10) & "-" & Format(Val(Strings.Right(CStr(maxKey), 3)) + 1, "000")
                ' An empty text means no key matched, so the first key of that kind is returned.
                ' For floors that is 100, which GeschossName turns into "EG". Any other length
                ' gives "".
                Case 0

                    'nothing exists
                    Select Case RKVLen
                        Case 6
                            Return "000000"
                        Case 10
                            'Objekt 001-999
                            Return Base & "-" & "001"
                        Case 14
                            Return Base & "-" & "100"
                    End Select
            End Select
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der nächsten RKV-ID", MsgBoxStyle.Exclamation)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The file dialog starts at the edited row's DWF in edit mode. Otherwise it starts at the last
    ''' shared path, or at FOptions.LiegRootPath if there is none yet.
    ''' </summary>
    Private Sub cmdDWF_Click(sender As Object, e As EventArgs) Handles cmdDWF.Click

        If m_LastPath = String.Empty Then
            m_LastPath = FOptions.LiegRootPath
        End If
        If m_Mode = ModeEnum.edit AndAlso Not IsDBNull(m_EditRow("DWF")) Then
            m_LastPath = m_EditRow("DWF").ToString
        End If
        ' A path with no dot is treated as a folder. The added backslash makes GetDirectoryName
        ' return that folder itself and GetFileName return an empty name.
        If Not m_LastPath.EndsWith("\") AndAlso Not m_LastPath.Contains(".") Then
            m_LastPath &= "\"
        End If
        Dim ofDialog As New OpenFileDialog
        ofDialog.Filter = "DWF Dateien|*.dwf"
        ofDialog.InitialDirectory = Path.GetDirectoryName(m_LastPath)
        ofDialog.FileName = Path.GetFileName(m_LastPath)
        If ofDialog.ShowDialog() = DialogResult.OK Then
            ' Files below FOptions.LiegRootPath (case-insensitive) are accepted at once. The
            ' confirmation appears only for files outside it, and any answer other than No accepts
            ' the file.
            If ofDialog.FileName.ToLower Like (FOptions.LiegRootPath & "*").ToLower OrElse _
                MsgBox("Die ausgewählte Datei liegt nicht innerhalb des Projektbaumes!" & vbNewLine & "Wollen Sie die Datei dennoch zuweisen?", MsgBoxStyle.Exclamation, "DWF wählen...") <> MsgBoxResult.No Then
                ' In edit mode the path goes into m_EditRow, which UpdateEntry reads. In new mode
                ' it goes into the button's Tag, which InsertEntry reads.
                If m_Mode = ModeEnum.edit Then
                    m_EditRow("DWF") = ofDialog.FileName
                Else
                    cmdDWF.Tag = ofDialog.FileName
                End If
                Me.toolTip.SetToolTip(Me.cmdDWF, ofDialog.FileName)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Clearing stores DBNull in the edited row or an empty Tag. Both end up as DBNull in the dwf
    ''' column when saved.
    ''' </summary>
    Private Sub cmdDWFClear_Click(sender As Object, e As EventArgs) Handles cmdDWFClear.Click
        If m_Mode = ModeEnum.edit Then
            m_EditRow("dwf") = DBNull.Value
        Else
            cmdDWF.Tag = String.Empty
        End If

        Me.toolTip.SetToolTip(Me.cmdDWF, "")
    End Sub

    ''' <summary>
    ''' Inserts one floor without the form. The first 11 characters of the key are kept, and the
    ''' last three are read with Val and padded again to three digits. The DWF file name is swapped
    ''' for the new key in the same way as in the instance version. The name uses single floor
    ''' steps, and the key itself is used as the sort text. The insert runs only if no row has the
    ''' key, and checkRKVKey checks it once more. The resulting id is not returned.
    ''' </summary>
    Public Shared Sub InsertGeschossplan(ByVal rkvId As String, ByVal datasource As TORTERIODataSource, ByVal dwf As String, ByVal pID As Integer)
        Dim neueRKVId As String = rkvId.Substring(0, 11) & Format(Val(Strings.Right(rkvId, 3)), "000")

        'check if geschoss vorhanden
        Dim existingId As Integer = IDFromRKVId(neueRKVId, datasource)
        Dim neueDwfPath As String = dwf
        If Strings.Right(neueDwfPath, rkvId.Length + 4).ToLower = rkvId.ToLower & ".dwf" Then
            neueDwfPath = Strings.Left(neueDwfPath, neueDwfPath.Length - rkvId.Length - 4) + neueRKVId & ".dwf"
        End If

        If existingId <= 0 Then
            FAddEintrag.InsertProject(FAddEintrag.GeschossName(neueRKVId, False), neueRKVId, neueRKVId, neueRKVId, pID, FMSClassIds.Geschossplan, neueRKVId, neueDwfPath, datasource, True)
        End If
    End Sub

End Class
