Imports DefinitionBuilder

'The Definition Builder's jobs, through frmMain's own handlers as its controls raise them.
Public Class frmMainTests
    Implements IDisposable

    'Two records, each from a "HDR" line up to the line before "END" (at 28).
    Private Const Sample As String = "HDR001 Smith" & vbCrLf & "  12 Main St" & vbCrLf & "END" & vbCrLf &
                                     "HDR002 Jones" & vbCrLf & "  9 Oak Ave" & vbCrLf & "END" & vbCrLf
    ''' <summary>
    ''' The first record as the pane shows it once locked: the two lines before END, with their line
    ''' breaks. END begins at offset 28, since each line is 12 characters plus CRLF.
    ''' </summary>
    Private Const Record As String = "HDR001 Smith" & vbCrLf & "  12 Main St" & vbCrLf
    Private Const Title As String = " - Talrovo FlatFile Import Definition Builder"
    Private Const Question As String = "The definition file has changed." & vbCrLf & vbCrLf & "Do you want to save the changes?"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test has its own form and its own flat
    ''' file in a folder of its own.
    ''' </summary>
    Private m_frm As New frmMain
    Private m_strFlatFile As String = TempFile("flat.txt", Sample)

    Public Sub New()
        m_frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing goes through Answer, so any modal form it raises gets Cancel and cannot block
        ' the run.
        Answer(AddressOf m_frm.Dispose)
    End Sub

    Private Function Ctl(Of T)(ByVal name As String) As T
        Return CType(Member(m_frm, name), T)
    End Function

    'Clicks a toolbar button or menu item; returns the texts of the message boxes it showed.
    Private Function Click(ByVal name As String, ByVal ParamArray answers() As Object) As List(Of String)
        ' The item is looked up before Answer starts its timer. The click then runs while the
        ' timer answers the dialogs.
        Return Answer(AddressOf Ctl(Of ToolStripItem)(name).PerformClick, answers)
    End Function

    Private Sub NewFile()
        ' The OK answer clicks the dialog's Open button, so this preset path is the file that gets
        ' opened.
        Ctl(Of OpenFileDialog)("dlgOpenDataFile").FileName = m_strFlatFile
        Click("mnuMainFileNew", DialogResult.OK)
    End Sub

    'Double-clicks a row of the properties list, selects text in the pane and clicks Set Value.
    Private Sub SetValue(ByVal row As Integer, ByVal start As Integer, ByVal length As Integer, Optional ByVal button As String = "toolSetValue")
        Dim lstv = Ctl(Of ListView)("lstvProperties")
        lstv.Items(row).Selected = True
        ' OnDoubleClick is protected, so it is raised by reflection to open the chosen property
        ' for setting.
        CallPrivate(lstv, "OnDoubleClick", EventArgs.Empty)
        ' Start and length are 0-based offsets into the whole pane text, line breaks included.
        Ctl(Of TextBox)("txtFlatFile").Select(start, length)
        Click(button)
    End Sub

    Private Sub LockRecord()
        NewFile()
        ' Offsets 0 to 3 select "HDR" as RecordStartText, and offset 28 selects "END" as
        ' RecordEndText.
        SetValue(0, 0, 3)
        SetValue(1, 28, 3)
        Click("toolLockRecord")
    End Sub

    'Add Field, then the name is typed into the label edit and Enter ends it.
    Private Function AddField(ByVal name As String, ByVal ParamArray answers() As Object) As List(Of String)
        Click("toolAddField")
        Return EditLabel(name, answers)
    End Function

    'Types the name into the field list's label edit and ends it with Enter.
    Private Function EditLabel(ByVal name As String, ByVal ParamArray answers() As Object) As List(Of String)
        Dim edit = Member(Ctl(Of ListView)("lstvFields"), "item_control")
        ' The label edit's text box is held in the ListView's private fields item_control and
        ' edit_text_box. LabelEditFinished is called on it the way Enter would end the edit.
        Dim box = CType(Member(edit, "edit_text_box"), TextBox)
        box.Text = name
        Return Answer(Sub() CallPrivate(edit, "LabelEditFinished", box, EventArgs.Empty), answers)
    End Function

    Private Function SetRange(ByVal field As String, ByVal start As Integer, ByVal length As Integer) As String()
        Ctl(Of ListView)("lstvFields").Items.Cast(Of ListViewItem).First(Function(i) i.Text = field).Selected = True
        ' Row 0 of a field's properties is Line. Setting it with a selection fills Line, Position
        ' Start and Position End together.
        SetValue(0, start, length)
        Return Properties()
    End Function

    Private Function Properties() As String()
        Return Ctl(Of ListView)("lstvProperties").Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray()
    End Function

    Private Function FieldNames() As String()
        Return Ctl(Of ListView)("lstvFields").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    'Adds a field and clicks File > Save; returns the field names that the file then holds, sorted.
    Private Function AddFieldAndSave(ByVal name As String, ByVal path As String) As String()
        AddField(name)
        Click("mnuMainFileSave")
        Dim xdoc As New Xml.XmlDocument
        xdoc.Load(path)
        ' The names are sorted, so the order of fields in the file does not matter to the result.
        Return xdoc.SelectNodes("definition/fields/field/@name").Cast(Of Xml.XmlNode).Select(Function(n) n.Value).OrderBy(Function(n) n).ToArray()
    End Function

    'Locks the record, adds Id (line 1, 4 to 7) and Street (line 2 from 3, open end), Save.
    Private Function BuildAndSave() As String
        LockRecord()
        AddField("Id")
        SetRange("Id", 3, 3)
        AddField("Street")
        SetRange("Street", 16, 0)
        Return SaveAs()
    End Function

    'File > Save on a definition that has no file yet, to def.xml in a new folder.
    Private Function SaveAs() As String
        Dim path = TempFile("def.xml")
        Ctl(Of SaveFileDialog)("dlgSaveDefinitionFile").FileName = path
        ' The definition has no file yet, so Save shows the save dialog; OK clicks its Save button
        ' with the preset path.
        Click("mnuMainFileSave", DialogResult.OK)
        Return path
    End Function

    <Fact>
    Public Sub NewShowsTheFlatFileAndTheRecordProperties()
        NewFile()
        Assert.Equal(Sample, Ctl(Of TextBox)("txtFlatFile").Text)
        Assert.Equal({"RecordStartText=", "RecordEndText=", "DataType=TextFixed"}, Properties())
    End Sub

    <Fact>
    Public Sub SetValueTakesTheSelectedRecordStartAndEndText()
        NewFile()
        SetValue(0, 0, 3)
        SetValue(1, 28, 3, "mnuMainInsertSetValue")
        Assert.Equal({"RecordStartText=HDR", "RecordEndText=END", "DataType=TextFixed"}, Properties())
    End Sub

    <Fact>
    Public Sub LockRecordShowsTheFirstRecordOnly()
        LockRecord()
        Assert.Equal(Record, Ctl(Of TextBox)("txtFlatFile").Text)
        Assert.True(Ctl(Of ListView)("lstvFields").Enabled)
    End Sub

    <Fact>
    Public Sub LockRecordRefusesEmptyTextsAndNoMatchingRecord()
        NewFile()
        ' The OK answer closes the message box. Each Click must use up all its answers.
        Assert.Equal({"Record properties must be set before locking record."}, Click("toolLockRecord", DialogResult.OK))
        SetValue(0, 16, 2)
        SetValue(1, 28, 3)
        Assert.Equal({"Distinct record could not be located based on properties set."}, Click("toolLockRecord", DialogResult.OK))
        Assert.Equal(Sample, Ctl(Of TextBox)("txtFlatFile").Text)
        Assert.False(Ctl(Of ListView)("lstvFields").Enabled)
    End Sub

    <Fact>
    Public Sub AddFieldIsRenamedAndADuplicateNameIsRefused()
        LockRecord()
        AddField("Id")
        ' The refused rename leaves the added field with its default name, NewField.
        Assert.Equal({"Field name already exists."}, AddField("Id", DialogResult.OK))
        Assert.Equal({"Id", "NewField"}, FieldNames())
    End Sub

    <Fact>
    Public Sub SetValueGivesAFieldsRangeOnTheFirstLine()
        LockRecord()
        AddField("Name")
        ' Offset 7, length 5 selects "Smith". Its start is 7 + 1 = 8, and its end is 8 + 5 = 13,
        ' one past the last character.
        Assert.Equal({"Line=1", "Position Start=8", "Position End=13", "Format=0"}, SetRange("Name", 7, 5))
        Assert.Equal({"Line=1", "Position Start=1", "Position End=4", "Format=0"}, SetRange("Name", 0, 3))
    End Sub

    <Fact>
    Public Sub SetValueGivesALaterLineAndAnOpenEnd()
        LockRecord()
        AddField("Street")
        Assert.Equal({"Line=2", "Position Start=3", "Position End=0", "Format=0"}, SetRange("Street", 16, 0))
    End Sub

    <Fact>
    Public Sub DeleteFieldRemovesItAfterYes()
        LockRecord()
        AddField("Id")
        SaveAs()
        Ctl(Of ListView)("lstvFields").Items(0).Selected = True
        ' No keeps the field. After Yes, the deletion counts as an unsaved change, so Close asks
        ' the question below.
        Assert.Equal({"Are you sure you want to delete this field?"}, Click("cmnuFieldsDeleteField", DialogResult.No))
        Assert.Equal({"Id"}, FieldNames())
        Click("cmnuFieldsDeleteField", DialogResult.Yes)
        Assert.Empty(FieldNames())
        Assert.Equal({Question}, Answer(AddressOf m_frm.Close, DialogResult.Cancel))
    End Sub

    <Fact>
    Public Sub SaveWritesTheDefinitionAndShowsItsName()
        Dim path = BuildAndSave()
        Dim xdoc As New Xml.XmlDocument
        xdoc.Load(path)
        Assert.Equal("<definition version=""1.0""><recordstarttext>HDR</recordstarttext><recordendtext>END</recordendtext><datatype>TextFixed</datatype><fields>" &
                     "<field name=""Id"" line=""1"" posstart=""4"" posend=""7"" format=""0"" /><field name=""Street"" line=""2"" posstart=""3"" posend=""0"" format=""0"" /></fields></definition>",
                     xdoc.OuterXml)
        Assert.Equal("def.xml" & Title, m_frm.Text)
    End Sub

    <Fact>
    Public Sub SaveBeforeAnyFieldOpensAgainAndAFailedSaveSaysSo()
        LockRecord()
        Dim path = SaveAs()
        Ctl(Of OpenFileDialog)("dlgOpenDefinitionFile").FileName = path
        ' The first OK takes the definition file and the second takes the flat file that NewFile
        ' preset; neither shows a message box.
        Assert.Empty(Click("mnuMainFileOpen", DialogResult.OK, DialogResult.OK))
        Assert.Equal(Record, Ctl(Of TextBox)("txtFlatFile").Text)
        AddField("Id")
        ' Removing the definition's folder makes the next save fail.
        IO.Directory.Delete(IO.Path.GetDirectoryName(path), True)
        Assert.Equal({"An error occurred while saving the definition file."}, Click("mnuMainFileSave", DialogResult.OK))
        Assert.Equal({Question}, Answer(AddressOf m_frm.Close, DialogResult.Cancel))
    End Sub

    <Fact>
    Public Sub OpenListsTheFieldsAndLocksTheRecordAgain()
        Dim path = BuildAndSave()
        ' The first form is disposed and replaced, so Open starts from a fresh form; Dispose later
        ' cleans up the new one.
        Answer(AddressOf m_frm.Dispose)
        m_frm = New frmMain
        m_frm.Show()
        Ctl(Of OpenFileDialog)("dlgOpenDefinitionFile").FileName = path
        Ctl(Of OpenFileDialog)("dlgOpenDataFile").FileName = m_strFlatFile
        Click("mnuMainFileOpen", DialogResult.OK, DialogResult.OK)
        Assert.Equal({"Id", "Street"}, FieldNames())
        Assert.Equal(Record, Ctl(Of TextBox)("txtFlatFile").Text)
        Assert.Equal("def.xml" & Title, m_frm.Text)
        Ctl(Of ListView)("lstvFields").Items(1).BeginEdit()
        ' BeginEdit starts the label edit that EditLabel ends, renaming Street to Road. The rename
        ' is a change, so Close asks; Cancel keeps the form, and the save below writes Road.
        EditLabel("Road")
        Assert.Equal({Question}, Answer(AddressOf m_frm.Close, DialogResult.Cancel))
        Assert.Equal({"Id", "Road", "Zip"}, AddFieldAndSave("Zip", path))
    End Sub

    <Fact>
    Public Sub OpenWarnsOfAWrongVersionOrDataType()
        Ctl(Of OpenFileDialog)("dlgOpenDataFile").FileName = m_strFlatFile
        Dim dlg = Ctl(Of OpenFileDialog)("dlgOpenDefinitionFile")
        dlg.FileName = TempFile("v2.xml", "<definition version=""2.0""><datatype>TextFixed</datatype></definition>")
        ' Answer fails unless every answer is used, so three modal forms are shown here, and only
        ' one of them is a message box.
        Assert.Equal({"Invalid definition file version."}, Click("mnuMainFileOpen", DialogResult.OK, DialogResult.OK, DialogResult.OK))
        dlg.FileName = TempFile("delimited.xml", "<definition version=""1.0""><recordstarttext>A</recordstarttext><recordendtext>B</recordendtext><datatype>Delimited</datatype></definition>")
        Assert.Equal({"Invalid file type. This definition builder only supports fixed text files."}, Click("mnuMainFileOpen", DialogResult.OK, DialogResult.OK, DialogResult.OK))
        ' After both refused opens, the pane still shows no flat file.
        Assert.Empty(Ctl(Of TextBox)("txtFlatFile").Text)
    End Sub

    <Fact>
    Public Sub ViewDatasetShowsEveryRecordAsARow()
        Dim path = BuildAndSave()
        Dim rows As New List(Of String)
        Click("toolViewDataset", New Action(Of Form)(
              Sub(frm)
                  ' The rows are read while the dataset window is open, before Answer sets its
                  ' DialogResult.
                  For Each row As DataGridViewRow In frm.Controls.OfType(Of DataGridView).Single().Rows
                      rows.Add(String.Join("|", row.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))
                  Next
              End Sub))
        ' Each record becomes one row, with Id and Street as its columns.
        Assert.Equal({"001|12 Main St", "002|9 Oak Ave"}, rows)
        Assert.Equal({"Id", "Street", "Zip"}, AddFieldAndSave("Zip", path))
        AddField("Phone")
        ' With Phone unsaved, View Dataset first asks the question; No answers it, and the OK
        ' answers the next modal form.
        Assert.Equal({Question}, Click("toolViewDataset", DialogResult.No, DialogResult.OK))
        Assert.Equal({Question}, Answer(AddressOf m_frm.Close, DialogResult.Cancel))
    End Sub

    <Fact>
    Public Sub CloseWithChangesKeepsTheWindowOnCancelAndExitDiscardsOnNo()
        LockRecord()
        Assert.Equal({Question}, Answer(AddressOf m_frm.Close, DialogResult.Cancel))
        Assert.True(m_frm.Visible)
        ' No discards the changes and exits, so the form is hidden.
        Click("mnuMainFileExit", DialogResult.No)
        Assert.False(m_frm.Visible)
        Application.DoEvents() 'Takes the quit message that Application.Exit left.
    End Sub

    <Fact>
    Public Sub CloseWithChangesSavesOnYes()
        LockRecord()
        Dim path = TempFile("def.xml")
        Ctl(Of SaveFileDialog)("dlgSaveDefinitionFile").FileName = path
        ' Yes answers the question, and OK clicks Save on the save dialog with the preset path, so
        ' the file is written and the form closes.
        Answer(AddressOf m_frm.Close, DialogResult.Yes, DialogResult.OK)
        Assert.True(IO.File.Exists(path))
        Assert.False(m_frm.Visible)
    End Sub

End Class
