Imports System.IO
Imports System.Xml
Public Class frmMain

#Region "Private Structures"
    Private Structure FieldInfo
        Dim LineNum As Integer
        Dim PositionStart As Integer
        Dim PositionEnd As Integer
        Dim Format As Integer
    End Structure
#End Region

#Region "Private Enums"
    Private Enum SelectedTypes
        Properties
        Fields
    End Enum
#End Region

#Region "Private Variables"
    'Tracks if changes were made so definition file can be saved.
    Dim m_blnFileChanged As Boolean

    'Is record locked in.
    Dim m_blnRecordLocked As Boolean

    'Is the selected item a property or field.
    Dim m_enmSelectedType As SelectedTypes

    'The name of the selected property or field.
    Dim m_strSelectedName As String

    'Holds the index number of the selected property.
    Dim m_intSelectedID As Integer

    'The text the defines the beginning of a record.
    Dim m_strRecordStart As String

    'The text the defines the end of a record.
    Dim m_strRecordEnd As String

    'The dataformat of the file.
    Dim m_strDataType As String

    'The filename of the definition file.
    Dim m_strFileName As String
#End Region

#Region "Form Events"
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Check to see if any changes have been made and verify with user if they would like
        'to save before closing.
        If m_blnFileChanged Then
            ' Cancel or a failed save keeps the form open.
            If Not FileChangedAsk() Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_blnFileChanged = False
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Resize lists so columns autowidth.
        ResizeLists()
    End Sub
#End Region

#Region "List View Events"
    Private Sub lstvProperties_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstvProperties.DoubleClick
        'Only allow selection if record is not locked.
        If Not m_blnRecordLocked Then
            If lstvProperties.SelectedItems.Count = 1 Then
                'Next determines what should be done based on which property is select.
                Select Case lstvProperties.SelectedItems(0).Text
                    ' Only the two record-text rows can be set from a selection. DataType keeps
                    ' the value given by New.
                    Case "RecordStartText"
                        'Set global variables with information about which property was selected.
                        m_enmSelectedType = SelectedTypes.Properties
                        m_strSelectedName = lstvProperties.SelectedItems(0).Text
                        ' The row index is kept so that Set Value writes the selected text back
                        ' into this row.
                        m_intSelectedID = lstvProperties.SelectedIndices(0)

                        'Update status message and allow for selecting of text to be used.
                        statusStripLabel.Text = "Select start of record text, then click Set Value."
                        toolSetValue.Enabled = True
                        mnuMainInsertSetValue.Enabled = True
                    Case "RecordEndText"
                        'Set global variables with information about which property was selected.
                        m_enmSelectedType = SelectedTypes.Properties
                        m_strSelectedName = lstvProperties.SelectedItems(0).Text
                        m_intSelectedID = lstvProperties.SelectedIndices(0)

                        'Update status message and allow for selecting of text to be used.
                        statusStripLabel.Text = "Select end of record text, then click Set Value."
                        toolSetValue.Enabled = True
                        mnuMainInsertSetValue.Enabled = True
                End Select
            End If
        Else
            'Process information if working with a field.
            If lstvFields.SelectedItems.Count = 1 Then
                toolSetValue.Enabled = True
                mnuMainInsertSetValue.Enabled = True
                m_enmSelectedType = SelectedTypes.Fields
                statusStripLabel.Text = "Select range of text for field """ & lstvFields.SelectedItems(0).Text & """, then click Set Value. For open end, place cursor at start."
            Else
                toolSetValue.Enabled = False
                mnuMainInsertSetValue.Enabled = False
            End If
        End If
    End Sub

    Private Sub lstvFields_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstvFields.AfterLabelEdit
        If lstvFields.Items.Count > 0 Then
            Dim blnExistingName As Boolean

            'Check existing fields if the name has already been used.
            blnExistingName = False
            For intCount As Integer = 0 To lstvFields.Items.Count - 1
                If lstvFields.Items(intCount).Text = e.Label Then
                    'Field name already exists. Set Flag to unselect row after edit and display error.
                    MessageBox.Show("Field name already exists.", "Edit Field", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    blnExistingName = True
                    ' Cancelling the edit keeps the previous name on the item.
                    e.CancelEdit = True
                    Exit For
                End If
            Next

            If Not blnExistingName Then
                ' A cancelled edit gives no label and changes nothing.
                If Not IsNothing(e.Label) Then m_blnFileChanged = True

                'Prepare for changes so that list is sorted.
                lstvFields.SelectedItems.Clear()
                lstvFields.Items(e.Item).Selected = True
                lstvFields.Sort()
            End If

            statusStripLabel.Text = "Ready."
        End If
    End Sub

    Private Sub lstvFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstvFields.SelectedIndexChanged
        LoadProperties()
    End Sub

    Private Sub cmnuFieldsDeleteField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuFieldsDeleteField.Click
        If lstvFields.SelectedItems.Count = 1 Then
            'Check to make sure user wants to delete field.
            If MessageBox.Show("Are you sure you want to delete this field?", "Delete Field", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                lstvFields.Items.Remove(lstvFields.SelectedItems(0))
                m_blnFileChanged = True
            End If
        End If
    End Sub
#End Region

#Region "Menu Events"
    Private Sub mnuMainFileNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainFileNew.Click
        If FileChangedAsk() Then
            If dlgOpenDataFile.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'Reset forms state to New.
                Me.Text = "Talrovo FlatFile Import Definition Builder"

                'Load flat file.
                Dim tr As TextReader
                tr = New StreamReader(dlgOpenDataFile.OpenFile)
                txtFlatFile.Text = tr.ReadToEnd
                tr.Close()

                'Clear all items from lists.
                lstvFields.Items.Clear()
                lstvProperties.Items.Clear()

                'Populate list with propeties for defining record.
                lstvProperties.Items.Add("RecordStartText").SubItems.Add("")
                lstvProperties.Items.Add("RecordEndText").SubItems.Add("")
                lstvProperties.Items.Add("DataType").SubItems.Add("TextFixed")
                lstvProperties.Enabled = True

                'Disable list of field and clean up so selection gets reset.
                m_strRecordStart = Nothing
                m_strRecordEnd = Nothing
                ' With no file name, the first Save turns into Save As.
                m_strFileName = Nothing
                lstvFields.Enabled = False
                txtFlatFile.BackColor = SystemColors.Window
                txtFlatFile.Enabled = True

                'Unlock record to allow for selection of properties.
                m_blnFileChanged = False
                ' The lock must be False for OpenDataFile to read the new record.
                m_blnRecordLocked = False
                toolLockRecord.Enabled = True
                toolAddField.Enabled = False
                toolViewDataset.Enabled = False
                mnuMainInsertField.Enabled = False

            End If
        End If
    End Sub

    Private Sub mnuMainFileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainFileOpen.Click
        If FileChangedAsk() Then
            OpenFile()
        End If
    End Sub

    Private Sub mnuMainFileSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainFileSave.Click
        SaveFile(False)
    End Sub

    Private Sub mnuMainFileSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainFileSaveAs.Click
        SaveFile(True)
    End Sub

    Private Sub mnuMainFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainFileExit.Click
        'Check if any changes have been made and prompt user prior to exiting.
        If m_blnFileChanged Then
            If FileChangedAsk() Then
                ' Clearing the flag stops the FormClosing handler, which Application.Exit
                ' raises, from asking a second time.
                m_blnFileChanged = False
                Application.Exit()
            End If
        Else
            Application.Exit()
        End If
    End Sub

    Private Sub splitContainer_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitContainer.SplitterMoved
        ResizeLists()
    End Sub

    Private Sub toolSetValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolSetValue.Click
        'Determine whether to process field or property.
        Select Case m_enmSelectedType
            Case SelectedTypes.Fields
                'Make sure record is locked.
                If m_blnRecordLocked Then
                    Dim intLineNum As Integer
                    Dim intLineStart As Integer
                    Dim intStartPos As Integer
                    Dim intEndPos As Integer
                    Dim objFieldInfo As FieldInfo

                    'Save information about selected field.
                    Try
                        'Reset struct from previously selected item.

                        intLineNum = 0

                        'Find line number of starting position of range.
                        intLineStart = txtFlatFile.SelectionStart + 1
                        While InStrRev(txtFlatFile.Text, vbCrLf, intLineStart) > 0
                            intLineStart = InStrRev(txtFlatFile.Text, vbCrLf, intLineStart) - 1
                            intLineNum = intLineNum + 1
                        End While

                        'First line is line not deteced as line with CRLF at end. Need to increment linenumber.
                        If intLineStart > 0 Then
                            intLineNum = intLineNum + 1

                            'Find position start.
                            Dim intRecordStart As Integer
                            intRecordStart = InStrRev(txtFlatFile.Text, vbCrLf, txtFlatFile.SelectionStart + 1)
                            intStartPos = txtFlatFile.SelectionStart - intRecordStart
                            ' On the first line no CRLF precedes the selection, so InStrRev gave 0
                            ' and the start is still the 0-based SelectionStart. Adding one makes
                            ' it 1-based like the other lines: caret on the third character,
                            ' SelectionStart 2, start 3.
                            If intLineNum = 1 Then
                                'Add one if first record does not start with CRLF since order starts at 1 and not zero.
                                intStartPos = intStartPos + 1
                            End If

                            'Find position end.
                            intEndPos = 0
                            ' The end is one past the last selected character: selecting "CD" from
                            ' start 1 gives end 3. An empty selection keeps end 0, which marks an
                            ' open-ended field.
                            If txtFlatFile.SelectionLength > 0 Then
                                intEndPos = intStartPos + txtFlatFile.SelectionLength
                            End If

                            'Save information
                            objFieldInfo = lstvFields.SelectedItems(0).Tag
                            objFieldInfo.LineNum = intLineNum
                            objFieldInfo.PositionStart = intStartPos
                            objFieldInfo.PositionEnd = intEndPos
                            ' FieldInfo is a Structure, so reading Tag gave a copy. The changed
                            ' copy must be stored back in Tag or the new range is lost.
                            lstvFields.SelectedItems(0).Tag = objFieldInfo

                            'Update properties list.
                            LoadProperties()

                            'Set file is changed flag.
                            m_blnFileChanged = True
                        Else
                            'Invalid selection.
                            MessageBox.Show("Unable to locate data.", "Set Field", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End If
                    Catch ex As Exception
                        'Invalid selection.
                        MessageBox.Show("Unable to locate data.", "Set Field", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End Try
                End If
            Case SelectedTypes.Properties
                ' Record texts are only taken before locking. After that they are fixed in
                ' m_strRecordStart and m_strRecordEnd.
                If Not m_blnRecordLocked Then
                    'Take selected text from box and load it into the proper property.
                    lstvProperties.Items(m_intSelectedID).SubItems(1).Text = txtFlatFile.SelectedText
                End If
        End Select

        'Reset status message.
        statusStripLabel.Text = "Ready."

        'Disable Set Value button.
        toolSetValue.Enabled = False
        ' Set Value works once. Another double-click is needed before the next value can be set.
        mnuMainInsertSetValue.Enabled = False
    End Sub

    Private Sub toolLockRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolLockRecord.Click
        'Read record properties from list.
        m_strRecordStart = lstvProperties.Items(0).SubItems(1).Text
        m_strRecordEnd = lstvProperties.Items(1).SubItems(1).Text
        m_strDataType = lstvProperties.Items(2).SubItems(1).Text

        'Lock record.
        OpenDataFile()
    End Sub

    Private Sub toolAddField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolAddField.Click
        If m_blnRecordLocked Then
            m_blnFileChanged = True

            'Update status message.
            statusStripLabel.Text = "Type name of field."

            'Disable list of properties.
            lstvProperties.Enabled = False

            'Add an undefined field.
            Dim itmField As ListViewItem
            Dim objFieldInfo As FieldInfo
            ' Sorting is ascending, so the new item may not land at the end of the list.
            itmField = lstvFields.Items.Add("NewField")
            objFieldInfo = New FieldInfo
            ' All zeros marks a field that has no range yet.
            objFieldInfo.LineNum = 0
            objFieldInfo.PositionStart = 0
            objFieldInfo.PositionEnd = 0
            objFieldInfo.Format = 0
            ' The Tag is set before BeginEdit so that LoadProperties and Set Value always find a
            ' FieldInfo on every field.
            itmField.Tag = objFieldInfo
            itmField.BeginEdit()
        End If
    End Sub

    Private Sub toolViewDataset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolViewDataset.Click
        ViewDataset()

    End Sub

    Private Sub mnuMainInsertField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainInsertField.Click
        toolAddField.PerformClick()
    End Sub

    Private Sub mnuMainInsertSetValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainInsertSetValue.Click
        toolSetValue.PerformClick()
    End Sub

    Private Sub mnuMainHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainHelpAbout.Click
        Dim frm As frmAboutBox

        frm = New frmAboutBox
        frm.ShowDialog()

    End Sub
#End Region

#Region "Private Procedures"
    'ResizeLists
    'Purpose: Resize lists to width ranges of columns.
    Private Sub ResizeLists()
        'Resize lists.
        colhdrFieldsName.Width = lstvFields.Width - 23
        ' Both lists share the panel width, so the property columns are sized from lstvFields.
        ' Example: a width of 210 gives a 187 name column and property columns of 84 and 103.
        colhdrPropertiesName.Width = lstvFields.Width * 0.4
        colhdrPropertiesValue.Width = lstvFields.Width * 0.6 - 23
    End Sub

    'LoadProperties
    'Purpose: Loads the selected field properties in the lstvProperties listbox.
    Private Sub LoadProperties()
        If lstvFields.SelectedItems.Count = 1 And m_blnRecordLocked Then
            Dim objFieldInfo As FieldInfo

            ' A new selection cancels any pending Set Value.
            toolSetValue.Enabled = False
            mnuMainInsertSetValue.Enabled = False

            'Empty properties list.
            lstvProperties.Items.Clear()

            'Load selected field properties.
            objFieldInfo = lstvFields.SelectedItems(0).Tag
            lstvProperties.Items.Add("Line").SubItems.Add(objFieldInfo.LineNum.ToString)
            lstvProperties.Items.Add("Position Start").SubItems.Add(objFieldInfo.PositionStart.ToString)
            lstvProperties.Items.Add("Position End").SubItems.Add(objFieldInfo.PositionEnd.ToString)
            lstvProperties.Items.Add("Format").SubItems.Add(objFieldInfo.Format.ToString)
            lstvProperties.Enabled = True
        Else
            'Disable properties list since nothing is selected.
            lstvProperties.Enabled = False
        End If
    End Sub

    'FileChangedAsk
    'Purpose: Ask whether changes to the definition file should be saved.
    Private Function FileChangedAsk() As Boolean
        If m_blnFileChanged Then
            'Save changes if user selects yes.
            Select Case MessageBox.Show("The definition file has changed." & vbCrLf & vbCrLf & "Do you want to save the changes?", "Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                Case Windows.Forms.DialogResult.Yes
                    'Return True if save was successful.
                    Return SaveFile(False)
                Case Windows.Forms.DialogResult.No
                    Return True
                Case Windows.Forms.DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    'OpenDataFile
    'Purpose: Opens dataset and lock in record based on description information.
    '         Also,sets form for working with fields.
    Private Function OpenDataFile() As Boolean
        Dim tr As TextReader
        Dim blnStartFound As Boolean
        Dim blnEndFound As Boolean
        Dim strLine As String
        Dim strRecord As String

        Try
            ' A locked record is never re-read. OpenFile clears m_blnRecordLocked first so that a
            ' loaded definition can lock again.
            If Not m_blnRecordLocked Then
                'Check to see if record start and end text are set.
                If m_strRecordStart <> "" And m_strRecordEnd <> "" Then
                    'Find record.
                    blnStartFound = False
                    blnEndFound = False

                    'Load flat file.
                    tr = New StreamReader(dlgOpenDataFile.OpenFile)
                    strRecord = ""
                    ' Only the first record is kept. The first line starting with the start text
                    ' is included, the following lines are appended, and the loop stops at the
                    ' first line starting with the end text, which is left out. Each kept line
                    ' ends in vbCrLf, and Set Value counts lines and columns in this text.
                    Do While tr.Peek <> -1
                        'Load next line.
                        strLine = tr.ReadLine

                        If Not blnStartFound Then
                            'Find start of record.
                            If strLine.StartsWith(m_strRecordStart) Then
                                'Load start of record.
                                strRecord = strRecord & strLine & vbCrLf

                                'Start record found, look for end.
                                blnStartFound = True
                            End If
                        Else
                            'Check to see if end of record.
                            If strLine.StartsWith(m_strRecordEnd) Then
                                'End of record found.
                                blnEndFound = True
                                Exit Do
                            Else
                                'End of record was not found.

                                'Add current line onto record.
                                strRecord = strRecord & strLine & vbCrLf
                            End If
                        End If
                    Loop
                    tr.Close()

                    'Check to see if a record was located and locked based on parameters.
                    If blnStartFound And blnEndFound Then
                        'Record found.

                        'Set form in correct state for working with record properties.
                        toolLockRecord.Enabled = False
                        toolAddField.Enabled = True
                        mnuMainInsertField.Enabled = True
                        m_blnRecordLocked = True
                        ' Locking counts as a change, so the definition has to be saved before
                        ' View Dataset can read it. OpenFile clears this flag again after a
                        ' successful load.
                        m_blnFileChanged = True
                        lstvFields.Enabled = True
                        lstvProperties.Enabled = False
                        ' The record texts now live in m_strRecordStart and m_strRecordEnd. The
                        ' list is cleared so it can show field properties instead.
                        lstvProperties.Items.Clear()

                        'Load record
                        txtFlatFile.Text = strRecord
                        Return True
                    Else
                        'Record not found.
                        MessageBox.Show("Distinct record could not be located based on properties set.", "Lock Record", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                Else
                    'Not all defining properties are set.
                    MessageBox.Show("Record properties must be set before locking record.", "Lock Record", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    'OpenFile
    'Purpose: Open definitin file.
    Private Sub OpenFile()
        Dim xdoc As XmlDocument
        Dim xtr As XmlTextReader
        Dim blnError As Boolean
        Dim intFields As Integer
        Dim i As Integer
        Dim objNode As XmlNode
        Dim objFieldInfo As FieldInfo
        Dim itmField As ListViewItem

        Try
            Me.Cursor = Cursors.WaitCursor
            If dlgOpenDefinitionFile.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If dlgOpenDataFile.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    'Reset to defaults.
                    txtFlatFile.BackColor = SystemColors.Window
                    txtFlatFile.Enabled = True
                    lstvProperties.Items.Clear()
                    lstvProperties.Enabled = False
                    lstvFields.Items.Clear()
                    lstvFields.Enabled = False
                    m_strRecordStart = Nothing
                    m_strRecordEnd = Nothing
                    m_blnRecordLocked = False
                    m_blnFileChanged = False
                    m_enmSelectedType = SelectedTypes.Fields

                    'Start loading definition file.
                    blnError = False

                    'Load definition file.
                    xdoc = New XmlDocument()
                    xtr = New XmlTextReader(dlgOpenDefinitionFile.OpenFile)
                    ' Setting the resolver to Nothing stops the reader from fetching external DTDs
                    ' or entities that the file references.
                    xtr.XmlResolver = Nothing
                    xdoc.Load(xtr)
                    xtr.Close()

                    'Check version number.
                    If xdoc.SelectSingleNode("definition").Attributes("version").InnerText = "1.0" Then
                        'Load static properties.
                        m_strRecordStart = xdoc.SelectSingleNode("definition/recordstarttext").InnerText
                        m_strRecordEnd = xdoc.SelectSingleNode("definition/recordendtext").InnerText
                        m_strDataType = xdoc.SelectSingleNode("definition/datatype").InnerText

                        'Load fields.
                        If m_strDataType.ToLower = "textfixed" Then
                            intFields = xdoc.SelectSingleNode("definition/fields").ChildNodes.Count - 1
                            For i = 0 To intFields
                                'Load next field.
                                objNode = xdoc.SelectSingleNode("definition/fields").ChildNodes(i)

                                'Save information about field for edit and processing.
                                objFieldInfo = New FieldInfo
                                ' Attributes are read by name, so their order in the file does not
                                ' matter.
                                objFieldInfo.Format = Convert.ToInt32(objNode.Attributes("format").InnerText)
                                objFieldInfo.LineNum = Convert.ToInt32(objNode.Attributes("line").InnerText)
                                objFieldInfo.PositionEnd = Convert.ToInt32(objNode.Attributes("posend").InnerText)
                                objFieldInfo.PositionStart = Convert.ToInt32(objNode.Attributes("posstart").InnerText)

                                'Add field to list.
                                itmField = lstvFields.Items.Add(objNode.Attributes("name").InnerText)
                                itmField.Tag = objFieldInfo
                            Next

                            'Sort at end to increase speed of loadtime.
                            lstvFields.Sort()

                            'Enable ViewDataset toolbar item.
                            toolViewDataset.Enabled = True
                        Else
                            MessageBox.Show("Invalid file type. This definition builder only supports fixed text files.", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            blnError = True
                        End If
                    Else
                        MessageBox.Show("Invalid definition file version.", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        blnError = True
                    End If

                    'Load flat file and lock record if exists.
                    If Not blnError Then
                        ' OpenDataFile uses the record texts just read from the file, not the
                        ' properties list, which stays empty.
                        If OpenDataFile() Then
                            'Enable field list.
                            lstvFields.Enabled = True

                            'Update state of form to show associated definition file.
                            m_strFileName = dlgOpenDefinitionFile.FileName
                            Me.Text = My.Computer.FileSystem.GetName(m_strFileName) & " - Talrovo FlatFile Import Definition Builder"
                            ' A definition just loaded from disk counts as unchanged. This undoes
                            ' the flag set by OpenDataFile.
                            m_blnFileChanged = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred while loading the definition file. Possibly invalid file type.", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    'SaveFile
    'Purpose: Save definition file.
    Private Function SaveFile(ByVal SaveAs As Boolean) As Boolean
        Dim xattData As XmlAttribute
        Dim xnodeDefinition As XmlNode
        Dim xnodeRecordStartText As XmlNode
        Dim xnodeRecordEndText As XmlNode
        Dim xnodeDataType As XmlNode
        Dim xdoc As XmlDocument
        Dim intFields As Integer
        Dim i As Integer
        Dim xnodeFields As XmlNode
        Dim xnodeField As XmlNode
        Dim xattName As XmlAttribute
        Dim xattLine As XmlAttribute
        Dim xattPosStart As XmlAttribute
        Dim xattPosEnd As XmlAttribute
        Dim xattFormat As XmlAttribute
        Dim objFieldInfo As FieldInfo

        Try
            'Do not proceed if there is no locked record.
            If m_blnRecordLocked Then
                'Get name of file to save to if this is Save As.
                If SaveAs Then
                    If dlgSaveDefinitionFile.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        'Record name of file.
                        m_strFileName = dlgSaveDefinitionFile.FileName
                    Else
                        'If cancel was clicked by user, then return false.
                        Return False
                    End If
                End If

                'Check to see if the filename has be set. If not, then call SaveAs.
                If IsNothing(m_strFileName) Then
                    ' With no file name yet, Save acts as Save As. Cancelling that dialog returns
                    ' False.
                    Return SaveFile(True)
                End If

                'Create XMl document.
                xdoc = New XmlDocument

                'Create Root element.
                xnodeDefinition = xdoc.CreateNode(XmlNodeType.Element, "definition", "")

                'Add version attribute.
                xattData = xdoc.CreateAttribute("version")
                ' This must match the version that OpenFile accepts.
                xattData.InnerText = "1.0"
                xnodeDefinition.Attributes.Append(xattData)

                'Add child elements
                xnodeRecordStartText = xdoc.CreateNode(XmlNodeType.Element, "recordstarttext", "")
                xnodeRecordStartText.InnerText = m_strRecordStart
                xnodeRecordEndText = xdoc.CreateNode(XmlNodeType.Element, "recordendtext", "")
                xnodeRecordEndText.InnerText = m_strRecordEnd
                xnodeDataType = xdoc.CreateNode(XmlNodeType.Element, "datatype", "")
                xnodeDataType.InnerText = m_strDataType
                xnodeDefinition.AppendChild(xnodeRecordStartText)
                xnodeDefinition.AppendChild(xnodeRecordEndText)
                xnodeDefinition.AppendChild(xnodeDataType)

                'Handle fields if any exist. The fields element is written even when empty, since
                'OpenFile and the converter read it.
                xnodeFields = xdoc.CreateNode(XmlNodeType.Element, "fields", "")
                If lstvFields.Items.Count > 0 Then
                    intFields = lstvFields.Items.Count - 1
                    For i = 0 To intFields
                        xnodeField = xdoc.CreateNode(XmlNodeType.Element, "field", "")
                        xattName = xdoc.CreateAttribute("name")
                        xattLine = xdoc.CreateAttribute("line")
                        xattPosStart = xdoc.CreateAttribute("posstart")
                        xattPosEnd = xdoc.CreateAttribute("posend")
                        xattFormat = xdoc.CreateAttribute("format")

                        'Retrieve fields information.
                        objFieldInfo = lstvFields.Items(i).Tag
                        xattName.InnerText = lstvFields.Items(i).Text
                        xattLine.InnerText = objFieldInfo.LineNum.ToString
                        xattPosStart.InnerText = objFieldInfo.PositionStart.ToString
                        xattPosEnd.InnerText = objFieldInfo.PositionEnd.ToString
                        xattFormat.InnerText = objFieldInfo.Format.ToString

                        'Append information.
                        xnodeField.Attributes.Append(xattName)
                        xnodeField.Attributes.Append(xattLine)
                        xnodeField.Attributes.Append(xattPosStart)
                        xnodeField.Attributes.Append(xattPosEnd)
                        xnodeField.Attributes.Append(xattFormat)
                        xnodeFields.AppendChild(xnodeField)
                    Next
                End If
                xnodeDefinition.AppendChild(xnodeFields)

                'Add element to document and save to file.
                xdoc.AppendChild(xnodeDefinition)
                xdoc.Save(m_strFileName)

                'Change title bar adjust file changed flag.
                Me.Text = My.Computer.FileSystem.GetName(m_strFileName) & " - Talrovo FlatFile Import Definition Builder"
                m_blnFileChanged = False
                ' A saved file now exists on disk for ViewDataset to load.
                toolViewDataset.Enabled = True
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred while saving the definition file.", "Save File", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
        End Try
    End Function

    Private Sub ViewDataset()
        Dim frm As frmViewDataset
        Dim xdoc As XmlDocument
        Dim xtr As XmlTextReader
        Dim tr As TextReader

        Try
            ' The dataset is built from the file on disk, so unsaved changes must be saved first.
            ' FileChangedAsk returns True at once when nothing has changed.
            If FileChangedAsk() Then
                Me.Cursor = Cursors.WaitCursor

                'Load definition file.
                xdoc = New XmlDocument()
                xtr = New XmlTextReader(m_strFileName)
                xtr.XmlResolver = Nothing
                xdoc.Load(xtr)
                xtr.Close()

                'Load flat file.
                tr = New StreamReader(dlgOpenDataFile.OpenFile)

                'Show dataset.
                frm = New frmViewDataset(xdoc, tr)
                ' The reader stays open while the dialog is shown and is closed only after the
                ' dialog returns.
                frm.ShowDialog()

                'Closer dataset.
                tr.Close()

                'Clean up.
                xdoc = Nothing
                tr = Nothing
            Else
                MessageBox.Show("Definition file must be saved inorder to view dataset.", "View Dataset", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred while loading the dataset.", "View Dataset", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not IsNothing(tr) Then tr.Close()
            Me.Cursor = Cursors.Default

        End Try
    End Sub

#End Region
End Class
