' Converts text files described by an XML import definition into a DataSet, an XmlDocument, or an
' XSLT-transformed output file. A constructor loads the definition once into the private record
' structure and chooses fixed-position or delimited parsing. Every conversion method then reads a
' TextReader through ConvertFile, which dispatches to the fixed or delimited reader. Those readers
' gather the raw lines or fields of one record and pass them to the matching ProcessRecord method,
' which picks out each named column and adds one row to the single table. The file-output methods
' serialize that DataSet with GetXml, reload it as XML and run a stylesheet over it into the
' output file, optionally after custom processing instructions.
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO


Public Class converter

  ''' <summary>
  ''' Filled once by Initialize and only read afterwards, so every conversion on this instance uses
  ''' the same layout.
  ''' </summary>
  Private m_recordStructureInfo As RecordStructure

  Public Sub New(ByVal ImportDefinitionFilePath As String)
    Dim ImportDefinitionFile As System.Xml.XmlDocument

    ImportDefinitionFile = New System.Xml.XmlDocument
    ' With no resolver, external resources referenced by the definition, such as a DTD, are not
    ' fetched while loading.
    ImportDefinitionFile.XmlResolver = Nothing

    ' Double quotes are stripped so a path passed with surrounding quotes still loads; a missing
    ' or malformed file throws here, outside Initialize's error translation.
    ImportDefinitionFile.Load(ImportDefinitionFilePath.Replace("""", ""))
    Initialize(ImportDefinitionFile)
  End Sub

  Public Sub New(ByVal ImportDefinitionFile As System.Xml.XmlDocument)
    ' The document is used exactly as the caller supplies it.
    Initialize(ImportDefinitionFile)
  End Sub

  ''' <summary>
  ''' Requires a root definition element whose version is exactly "1.0", and a datatype of textfixed
  ''' or delimited in any letter case. Failures other than ArgumentException, such as a missing node
  ''' giving a null reference or a non-numeric attribute failing Convert.ToInt32, are replaced by a
  ''' generic ArgumentException, so callers see only that exception type.
  ''' </summary>
  Private Sub Initialize(ByVal ImportDefinitionFile As System.Xml.XmlDocument)

    Try
      Dim i, j As Integer
      Dim FieldNodeList As System.Xml.XmlNode

      If ImportDefinitionFile.SelectSingleNode("definition").Attributes("version").InnerText = "1.0" Then
        Select Case ImportDefinitionFile.SelectSingleNode("definition/datatype").InnerText.ToLower
          Case "textfixed"
            m_recordStructureInfo.RecordStartText = ImportDefinitionFile.SelectSingleNode("definition/recordstarttext").InnerText
            m_recordStructureInfo.RecordEndText = ImportDefinitionFile.SelectSingleNode("definition/recordendtext").InnerText

            m_recordStructureInfo.DataType = RecordDataType.TextFixed

            FieldNodeList = ImportDefinitionFile.SelectSingleNode("definition/fields")
            ' i is the last field index; an empty fields element gives -1, which makes both ReDims
            ' below produce empty arrays, since -1*4+3 = -1.
            i = FieldNodeList.ChildNodes.Count - 1

            ReDim m_recordStructureInfo.ColumnNames(i)
            'Data is stored as: line#, position start, position end, format
            ReDim m_recordStructureInfo.ColumnDataLocation(i * 4 + 3)

            ' Each field uses four slots, so field j occupies j*4 to j*4+3; three fields give an
            ' upper bound of 2*4+3 = 11, twelve slots. Child order in the file becomes column
            ' order.
            For j = 0 To i
              m_recordStructureInfo.ColumnNames(j) = FieldNodeList.ChildNodes(j).Attributes("name").InnerText
              ' The line number is 1-based and counted from the record's first stored line; 0
              ' means the column always comes out empty in ProcessRecordFixed.
              m_recordStructureInfo.ColumnDataLocation(j * 4) = Convert.ToInt32(FieldNodeList.ChildNodes(j).Attributes("line").InnerText)
              m_recordStructureInfo.ColumnDataLocation(j * 4 + 1) = Convert.ToInt32(FieldNodeList.ChildNodes(j).Attributes("posstart").InnerText)
              m_recordStructureInfo.ColumnDataLocation(j * 4 + 2) = Convert.ToInt32(FieldNodeList.ChildNodes(j).Attributes("posend").InnerText)
              m_recordStructureInfo.ColumnDataLocation(j * 4 + 3) = Convert.ToInt32(FieldNodeList.ChildNodes(j).Attributes("format").InnerText)
            Next

          Case "delimited"
            ' Delimiter and qualifier are taken as full strings from the element text; an empty
            ' textqualifier turns off all qualifier handling in ConvertFileDelimited.
            m_recordStructureInfo.Delimiter = ImportDefinitionFile.SelectSingleNode("definition/delimiter").InnerText
            m_recordStructureInfo.TextQualifier = ImportDefinitionFile.SelectSingleNode("definition/textqualifier").InnerText

            m_recordStructureInfo.DataType = RecordDataType.Delimited

            FieldNodeList = ImportDefinitionFile.SelectSingleNode("definition/fields")
            ' As in the fixed case, no fields gives i = -1 and empty arrays, since -1*2+1 = -1.
            i = FieldNodeList.ChildNodes.Count - 1

            ReDim m_recordStructureInfo.ColumnNames(i)
            'Data is stored as: position in record, format
            ReDim m_recordStructureInfo.ColumnDataLocation(i * 2 + 1)

            ' Each field uses two slots: its 1-based field position at j*2 and its format at
            ' j*2+1, so three fields use indexes 0 to 5.
            For j = 0 To i
              m_recordStructureInfo.ColumnNames(j) = FieldNodeList.ChildNodes(j).Attributes("name").InnerText
              m_recordStructureInfo.ColumnDataLocation(j * 2) = Convert.ToInt32(FieldNodeList.ChildNodes(j).Attributes("position").InnerText)
              m_recordStructureInfo.ColumnDataLocation(j * 2 + 1) = Convert.ToInt32(FieldNodeList.ChildNodes(j).Attributes("format").InnerText)
            Next

          Case Else
            Throw New ArgumentException("Invalid data type. """ & ImportDefinitionFile.SelectSingleNode("definition/datatype").InnerText & """ is not supported.")

        End Select

      Else
        Throw New ArgumentException("Invalid import definition file. This converter supports only version 1.0.")
      End If
    Catch ex As ArgumentException
      Throw ex
    Catch ex2 As Exception
      Throw New ArgumentException("Invalid import definition file.")
    End Try

  End Sub

  ''' <summary>
  ''' Writes the converted data to OutputFilePath through the given stylesheet and returns True when
  ''' it finishes; failures surface as exceptions. The caller owns SourceFile and XMLStyleSheet, and
  ''' only the output writer is closed here.
  ''' </summary>
  Public Function ConvertToFile(ByVal SourceFile As System.IO.TextReader, ByVal OutputFilePath As String, ByVal XMLStyleSheet As XmlReader, ByVal Overwrite As Boolean, ByVal ProcessingInstructions As String()) As Boolean

    If My.Computer.FileSystem.FileExists(OutputFilePath) Then
      If Overwrite Then
        ' An existing output file is deleted permanently, not sent to the recycle bin, before any
        ' conversion happens, so a later failure leaves no output file at all.
        My.Computer.FileSystem.DeleteFile(OutputFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
      Else
        Throw New System.UnauthorizedAccessException("File """ & OutputFilePath & """ exists without overwrite access.")
      End If
    End If

    Dim ConversionDataXML As System.Xml.XmlDocument
    Dim ConversionWriter As System.Xml.XmlWriter
    Dim ConversionWriterSetting As System.Xml.XmlWriterSettings

    ConversionDataXML = New System.Xml.XmlDocument
    ' GetXml turns the DataSet into text and LoadXml parses it again, giving a document with root
    ' records and one record element per row.
    ConversionDataXML.LoadXml(ConvertFile(SourceFile).GetXml)

    'Define output object
    ConversionWriterSetting = New System.Xml.XmlWriterSettings
    ConversionWriterSetting.Indent = True
    ConversionWriterSetting.OmitXmlDeclaration = False
    ' Auto conformance lets the processing instructions and then the transform output be written
    ' in sequence to the same writer.
    ConversionWriterSetting.ConformanceLevel = ConformanceLevel.Auto
    ' Closing the writer in the Finally block therefore also closes the output file.
    ConversionWriterSetting.CloseOutput = True
    ConversionWriter = XmlWriter.Create(OutputFilePath, ConversionWriterSetting)

    ' The declaration is written by hand as the first node, ahead of any custom instructions.
    ConversionWriter.WriteProcessingInstruction("xml", "version=""1.0""")

    If Not IsNothing(ProcessingInstructions) Then
      Dim processingUpper As Integer
      Dim i As Integer

      processingUpper = ProcessingInstructions.GetUpperBound(0)

      ' The array is read two at a time: element i is the instruction name and i+1 its data, so
      ' the array needs an even length. For example, {"mso-application", "progid=""Excel.Sheet"""}
      ' yields one instruction.
      For i = 0 To processingUpper Step 2
        ConversionWriter.WriteProcessingInstruction(ProcessingInstructions(i), ProcessingInstructions(i + 1))
      Next

    End If

    Dim conversionTransform As System.Xml.Xsl.XslCompiledTransform

    conversionTransform = New System.Xml.Xsl.XslCompiledTransform

    Try
      ' The stylesheet is compiled from the caller's reader on every call; a compile error still
      ' reaches the Finally, so the output file is closed.
      conversionTransform.Load(XMLStyleSheet)

      ' No argument list is passed, and the transform writes straight into ConversionWriter after
      ' the instructions already written.
      conversionTransform.Transform(ConversionDataXML.CreateNavigator(), Nothing, ConversionWriter)
      ConversionWriter.Flush()
    Finally
      ConversionWriter.Close()
    End Try

    Return True

  End Function

  ''' <summary>
  ''' Strips quotes from all three paths, opens the source and the stylesheet, and delegates with no
  ''' processing instructions; Using disposes both readers after the output is written.
  ''' </summary>
  Public Function ConvertToFile(ByVal SourceFilePath As String, ByVal OutputFilePath As String, ByVal XMLStyleSheetPath As String, ByVal Overwrite As Boolean) As Boolean

    'Remove quotes from path
    SourceFilePath = SourceFilePath.Replace("""", "")
    OutputFilePath = OutputFilePath.Replace("""", "")
    XMLStyleSheetPath = XMLStyleSheetPath.Replace("""", "")

    Using SourceFile As System.IO.TextReader = My.Computer.FileSystem.OpenTextFileReader(SourceFilePath), XMLStyleSheet As XmlReader = XmlReader.Create(XMLStyleSheetPath)
      Return ConvertToFile(SourceFile, OutputFilePath, XMLStyleSheet, Overwrite, Nothing)
    End Using

  End Function

  ''' <summary>
  ''' Same as the four-argument overload, but forwards ProcessingInstructions unchanged.
  ''' </summary>
  Public Function ConvertToFile(ByVal SourceFilePath As String, ByVal OutputFilePath As String, ByVal XMLStyleSheetPath As String, ByVal Overwrite As Boolean, ByVal ProcessingInstructions As String()) As Boolean

    'Remove quotes from path
    SourceFilePath = SourceFilePath.Replace("""", "")
    OutputFilePath = OutputFilePath.Replace("""", "")
    XMLStyleSheetPath = XMLStyleSheetPath.Replace("""", "")

    Using SourceFile As System.IO.TextReader = My.Computer.FileSystem.OpenTextFileReader(SourceFilePath), XMLStyleSheet As XmlReader = XmlReader.Create(XMLStyleSheetPath)
      Return ConvertToFile(SourceFile, OutputFilePath, XMLStyleSheet, Overwrite, ProcessingInstructions)
    End Using

  End Function

  ''' <summary>
  ''' Only the output path is unquoted here, because the source and the stylesheet arrive as open
  ''' readers owned by the caller.
  ''' </summary>
  Public Function ConvertToExcelXMLSpreadsheet(ByVal SourceFile As System.IO.TextReader, ByVal OutputFilePath As String, ByVal XMLStyleSheet As XmlReader, ByVal Overwrite As Boolean) As Boolean

    'Remove quotes from path
    OutputFilePath = OutputFilePath.Replace("""", "")

    Dim ExcelProcessingInstructions As String()

    'All processing instructions for Excel must be added together.
    ExcelProcessingInstructions = {"mso-application", "progid=""Excel.Sheet"""}

    ' The pair becomes a single mso-application instruction whose data is progid="Excel.Sheet".
    Return ConvertToFile(SourceFile, OutputFilePath, XMLStyleSheet, Overwrite, ExcelProcessingInstructions)

  End Function

  ''' <summary>
  ''' Path-based counterpart: unquotes the three paths, opens the source and the stylesheet, and
  ''' disposes them once ConvertToFile returns.
  ''' </summary>
  Public Function ConvertToExcelXMLSpreadsheet(ByVal SourceFilePath As String, ByVal OutputFilePath As String, ByVal XMLStyleSheetPath As String, ByVal Overwrite As Boolean) As Boolean

    'Remove quotes from path
    SourceFilePath = SourceFilePath.Replace("""", "")
    OutputFilePath = OutputFilePath.Replace("""", "")
    XMLStyleSheetPath = XMLStyleSheetPath.Replace("""", "")

    Dim ExcelProcessingInstructions As String()

    'All processing instructions for Excel must be added together.
    ExcelProcessingInstructions = {"mso-application", "progid=""Excel.Sheet"""}

    Using SourceFile As System.IO.TextReader = My.Computer.FileSystem.OpenTextFileReader(SourceFilePath), XMLStyleSheet As XmlReader = XmlReader.Create(XMLStyleSheetPath)
      Return ConvertToFile(SourceFile, OutputFilePath, XMLStyleSheet, Overwrite, ExcelProcessingInstructions)
    End Using

  End Function

  ''' <summary>
  ''' Round-trips the DataSet through GetXml, so the result has root records, one record element per
  ''' row and each column as a child element.
  ''' </summary>
  Public Function ConvertToXML(ByVal SourceFile As System.IO.TextReader) As System.Xml.XmlDocument
    Dim ConversionDataXML As System.Xml.XmlDocument

    ConversionDataXML = New System.Xml.XmlDocument
    ConversionDataXML.LoadXml(ConvertFile(SourceFile).GetXml)

    Return ConversionDataXML
  End Function

  Public Function ConvertToXML(ByVal SourceFilePath As String) As System.Xml.XmlDocument

    'Remove quotes from path
    SourceFilePath = SourceFilePath.Replace("""", "")

    ' The reader is disposed once the document is built, because the parsed document keeps no link
    ' to the file.
    Using SourceFile As System.IO.TextReader = My.Computer.FileSystem.OpenTextFileReader(SourceFilePath)
      Return ConvertToXML(SourceFile)
    End Using

  End Function

  Public Function ConvertToDataset(ByVal SourceFile As System.IO.TextReader) As System.Data.DataSet
    ' Returns the DataSet directly: one table named record, with all columns as strings in
    ' definition order.
    Return ConvertFile(SourceFile)
  End Function

  Public Function ConvertToDataset(ByVal SourceFilePath As String) As System.Data.DataSet

    'Remove quotes from path
    SourceFilePath = SourceFilePath.Replace("""", "")

    Using SourceFile As System.IO.TextReader = My.Computer.FileSystem.OpenTextFileReader(SourceFilePath)
      Return ConvertFile(SourceFile)
    End Using

  End Function

  ''' <summary>
  ''' Dispatches on the type set in Initialize; because a constructor throws for any other type, one
  ''' of the two branches is always taken.
  ''' </summary>
  Private Function ConvertFile(ByVal FileSource As System.IO.TextReader) As System.Data.DataSet

    Select Case m_recordStructureInfo.DataType
      Case RecordDataType.TextFixed
        Return ConvertFileFixed(FileSource)
      Case RecordDataType.Delimited
        Return ConvertFileDelimited(FileSource)
    End Select

  End Function

  ''' <summary>
  ''' Reads line by line and collects the lines of each record, from a start line up to but not
  ''' including the end line, then adds one row per completed record. Lines outside a record are
  ''' skipped, and lines after the last end line produce no row.
  ''' </summary>
  Private Function ConvertFileFixed(ByVal FileSource As System.IO.TextReader) As System.Data.DataSet
    Try

      Dim InRecord As Boolean = False

      Dim RecordContentArray As String() = Nothing
      Dim RecordData As New System.Data.DataSet

      InitializeDataset(RecordData)

      Do While FileSource.Peek <> -1

        Dim CurrLine As String
        Dim ArrayUbound As Integer

        CurrLine = FileSource.ReadLine

        ' An empty start text matches every line, so every line then counts as inside a record.
        If CurrLine.StartsWith(m_recordStructureInfo.RecordStartText) Then
          InRecord = True
        End If

        ' The end check runs after the start check and before storing, so the end line itself is
        ' never stored. A line matching both texts closes the previous record instead of starting
        ' one, and a record with no stored lines adds no row.
        If CurrLine.StartsWith(m_recordStructureInfo.RecordEndText) Then
          If Not IsNothing(RecordContentArray) Then
            ProcessRecordFixed(RecordContentArray, RecordData)
          End If

          InRecord = False
          RecordContentArray = Nothing
        End If

        If InRecord Then
          'Save the data for use later
          If IsNothing(RecordContentArray) Then
            ArrayUbound = 0
            ' The array grows by one slot per line with ReDim Preserve, which copies the lines
            ' already stored each time.
            ReDim RecordContentArray(ArrayUbound)
          Else
            ArrayUbound = RecordContentArray.GetUpperBound(0) + 1
            ReDim Preserve RecordContentArray(ArrayUbound)
          End If
          RecordContentArray(ArrayUbound) = CurrLine
        End If

      Loop

      Return RecordData

    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Treats each physical line as one record, trimmed of spaces, and splits it into fields from
  ''' left to right, adding a row once the last field is reached. A blank line still becomes a row
  ''' with every column empty.
  ''' </summary>
  Private Function ConvertFileDelimited(ByVal FileSource As System.IO.TextReader) As System.Data.DataSet
    '* Not implementing multiple records for delimited files.
    Try
      Dim RecordContentArray As String()
      Dim RecordData As New System.Data.DataSet

      InitializeDataset(RecordData)

      Do While FileSource.Peek <> -1

        Dim CurrLine As String
        Dim ArrayUbound As Integer = 0
        Dim FoundDelimiter As Integer = 0
        Dim FoundQuotes As Integer = 0

        CurrLine = FileSource.ReadLine.Trim(" "c)

        'Initialize the array, which will store each field
        RecordContentArray = Nothing

        Do
          'Check for the presence of text delimeters ("), which allow for multi-line text and means the delimeter is embedded within the text field.
          If m_recordStructureInfo.TextQualifier <> "" AndAlso CurrLine.StartsWith(m_recordStructureInfo.TextQualifier) Then
            ' Searching starts at index 1, after the opening qualifier.
            Dim SearchLoc As Integer = 1

            FoundQuotes = 0

            ' Worked example with qualifier " and delimiter comma on "say ""hi""",x: the quote at
            ' 5 is doubled, so the search moves to 7; the quote at 9 is doubled, so it moves to
            ' 11; the quote at 11 is followed by a comma, so FoundDelimiter becomes 12.
            Do
              'Find the next quotes
              SearchLoc = CurrLine.IndexOf(m_recordStructureInfo.TextQualifier, SearchLoc)

              'If the next two quotes exist and are quotes, the skip past both of them.
              If SearchLoc = -1 OrElse SearchLoc + 2 > CurrLine.Length Then
                ' With no closing qualifier followed by another character, the rest of the line is
                ' the last field; for "a" alone, the quote at 2 gives 2+2 > 3.
                FoundDelimiter = -1 'Not found
                Exit Do
              ElseIf CurrLine.Substring(SearchLoc + 1, m_recordStructureInfo.TextQualifier.Length) = m_recordStructureInfo.TextQualifier Then
                SearchLoc = SearchLoc + 2
                FoundQuotes += 1
              Else
                FoundQuotes -= 1
                If FoundQuotes > 1 Then
                  SearchLoc = SearchLoc + 1
                Else
                  ' The character right after the closing qualifier is taken as the delimiter
                  ' position, and the field text ends just before it.
                  FoundDelimiter = SearchLoc + 1
                  Exit Do
                End If
              End If
            Loop
          Else
            ' An unqualified field ends at the first occurrence of the delimiter string.
            FoundDelimiter = CurrLine.IndexOf(m_recordStructureInfo.Delimiter)
          End If

          If FoundDelimiter = -1 Then
            'Ending delimiter, last field...
            If IsNothing(RecordContentArray) Then
              ArrayUbound = 0
              ReDim RecordContentArray(ArrayUbound)
            Else
              ArrayUbound = RecordContentArray.GetUpperBound(0) + 1
              ReDim Preserve RecordContentArray(ArrayUbound)
            End If

            'Read out the information and trim it
            Dim RecordValue As String = CurrLine
            ' The same stripping as for the other fields is applied: one qualifier off each end,
            ' then doubled qualifiers collapsed.
            If m_recordStructureInfo.TextQualifier <> "" AndAlso RecordValue.StartsWith(m_recordStructureInfo.TextQualifier) Then
              RecordValue = RecordValue.Substring(1)
            End If

            If m_recordStructureInfo.TextQualifier <> "" AndAlso RecordValue.EndsWith(m_recordStructureInfo.TextQualifier) Then
              RecordValue = RecordValue.Substring(0, RecordValue.Length - 1)
            End If

            'Remove any double quotes for escape characters.
            If m_recordStructureInfo.TextQualifier <> "" Then RecordValue = RecordValue.Replace(m_recordStructureInfo.TextQualifier & m_recordStructureInfo.TextQualifier, m_recordStructureInfo.TextQualifier)

            RecordContentArray(ArrayUbound) = RecordValue
            CurrLine = CurrLine.Substring(FoundDelimiter + 1).Trim

            'Process the information...
            ProcessRecordDelimited(RecordContentArray, RecordData)

            ' Reaching the last field ends this record; the next physical line starts a new one.
            Exit Do
          Else
            If IsNothing(RecordContentArray) Then
              ArrayUbound = 0
              ReDim RecordContentArray(ArrayUbound)
            Else
              ArrayUbound = RecordContentArray.GetUpperBound(0) + 1
              ReDim Preserve RecordContentArray(ArrayUbound)
            End If

            'Read out the information and trim it
            Dim RecordValue As String = CurrLine.Substring(0, FoundDelimiter)
            ' One leading and one trailing qualifier are removed, then doubled qualifiers collapse
            ' to one, so "say ""hi""" becomes say "hi".
            If m_recordStructureInfo.TextQualifier <> "" AndAlso RecordValue.StartsWith(m_recordStructureInfo.TextQualifier) Then
              RecordValue = RecordValue.Substring(1)
            End If

            If m_recordStructureInfo.TextQualifier <> "" AndAlso RecordValue.EndsWith(m_recordStructureInfo.TextQualifier) Then
              RecordValue = RecordValue.Substring(0, RecordValue.Length - 1)
            End If

            'Remove any double quotes for escape characters.
            If m_recordStructureInfo.TextQualifier <> "" Then RecordValue = RecordValue.Replace(m_recordStructureInfo.TextQualifier & m_recordStructureInfo.TextQualifier, m_recordStructureInfo.TextQualifier)

            RecordContentArray(ArrayUbound) = RecordValue
            ' The consumed field and its delimiter are dropped and leading spaces are trimmed, so
            ' the loop restarts on the next field.
            CurrLine = CurrLine.Substring(FoundDelimiter + 1).Trim(" "c)

          End If
        Loop

      Loop

      Return RecordData

    Catch ex As Exception
      Throw
    End Try

  End Function

  ''' <summary>
  ''' The names "records" and "record" become the root and row element names in GetXml output, so
  ''' stylesheets must match them. Every column is a String. A duplicate field name makes
  ''' Columns.Add throw, and the conversion throws that error.
  ''' </summary>
  Private Sub InitializeDataset(ByRef Data As DataSet)

    ' Tables(0) in the ProcessRecord methods refers to this table, the only one in the DataSet.
    Data.Tables.Add("record")
    Data.DataSetName = "records"

    Dim i As Integer

    ' Column order follows ColumnNames, which is the order in which the ProcessRecord methods fill
    ' each row array.
    For i = 0 To m_recordStructureInfo.ColumnNames.GetUpperBound(0)
      Data.Tables(0).Columns.Add(m_recordStructureInfo.ColumnNames(i), GetType(String))
    Next

  End Sub

  ''' <summary>
  ''' Builds one row from a record's stored lines, using four location slots per field. Positions
  ''' are 1-based with an exclusive end: StartPos 3 and EndPos 7 take Substring(2, 4), characters 3
  ''' to 6, trimmed. EndPos 0 takes everything from StartPos to the end of the line.
  ''' </summary>
  Private Sub ProcessRecordFixed(ByVal Record As String(), ByRef Data As DataSet)
    Try
      Dim RecordDetail(m_recordStructureInfo.ColumnNames.GetUpperBound(0)) As String
      Dim ColumnNum As Integer = 0
      Dim ColumnUpper As Integer = m_recordStructureInfo.ColumnDataLocation.GetUpperBound(0)
      Dim i As Integer
      Dim Line, StartPos, EndPos, DataFormat As Integer

      'Given the record, process data...
      For i = 0 To ColumnUpper Step 4

        Line = m_recordStructureInfo.ColumnDataLocation(i)
        StartPos = m_recordStructureInfo.ColumnDataLocation(i + 1)
        EndPos = m_recordStructureInfo.ColumnDataLocation(i + 2)
        DataFormat = m_recordStructureInfo.ColumnDataLocation(i + 3)

        If Line = 0 Then
          RecordDetail(ColumnNum) = ""
        Else
          Try
            'array index and length of string if sufficient
            If (Line - 1) <= Record.GetUpperBound(0) Then
              If Record(Line - 1).Length < StartPos Then
                RecordDetail(ColumnNum) = ""
              Else
                If EndPos = 0 Then
                  RecordDetail(ColumnNum) = Record(Line - 1).Substring(StartPos - 1).Trim
                Else
                  RecordDetail(ColumnNum) = Record(Line - 1).Substring(StartPos - 1, EndPos - StartPos).Trim
                End If
              End If
            Else
              RecordDetail(ColumnNum) = ""
            End If
          Catch ex As Exception
            ' Other failures, such as EndPos reaching past the end of the line, store the marker
            ' #Error# in that column and keep the row.
            RecordDetail(ColumnNum) = "#Error#"
          End Try
        End If

        ColumnNum += 1
      Next

      ' The array lines up with the columns by index because ColumnNum advances once per four-slot
      ' group.
      Data.Tables(0).Rows.Add(RecordDetail)

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Builds one row from a record's split fields, where each column takes the field at its 1-based
  ''' position, trimmed. A position beyond the field count yields an empty value, and a position of
  ''' 0 or less fails the index and yields #Error#.
  ''' </summary>
  Private Sub ProcessRecordDelimited(ByVal Record As String(), ByRef Data As DataSet)
    Try

      Dim RecordDetail(m_recordStructureInfo.ColumnNames.GetUpperBound(0)) As String
      Dim ColumnNum As Integer = 0
      Dim ColumnUpper As Integer = m_recordStructureInfo.ColumnDataLocation.GetUpperBound(0)
      Dim i As Integer
      Dim ColumnIndex, DataFormat As Integer

      'Given the record, process data...
      For i = 0 To ColumnUpper Step 2

        'For each item, there is a position then format.
        ColumnIndex = m_recordStructureInfo.ColumnDataLocation(i)
        DataFormat = m_recordStructureInfo.ColumnDataLocation(i + 1)

        Try
          If (ColumnIndex - 1) <= Record.GetUpperBound(0) Then
            RecordDetail(ColumnNum) = Record(ColumnIndex - 1).Trim
          Else
            RecordDetail(ColumnNum) = ""
          End If
        Catch ex As Exception
          RecordDetail(ColumnNum) = "#Error#"
        End Try

        ColumnNum += 1
      Next

      ' Row values follow ColumnNames order, one value per two-slot group.
      Data.Tables(0).Rows.Add(RecordDetail)

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Chosen in Initialize from the datatype text and used by ConvertFile to pick the reader.
  ''' </summary>
  Private Enum RecordDataType
    TextFixed
    Delimited
  End Enum

  ''' <summary>
  ''' Holds the parsed definition. Only the members for the chosen data type are filled, and
  ''' ColumnNames and ColumnDataLocation stay in step, with four or two location slots per name.
  ''' </summary>
  Private Structure RecordStructure
    Public RecordStartText As String ' String to identify beginning of a record line. Can be empty string.
    Public RecordEndText As String ' String to identify end of a record.
    Public Delimiter As String ' Separator character between each field, can be empty with a fixed record.
    Public TextQualifier As String ' String to identify the beginning and end of a text string, this is optional.
    Public ColumnNames As String() 'name of the properties
    'Fixed: recordline, character start, character end, format
    'Delimited: position in record, format
    Public ColumnDataLocation As Integer()
    Public DataType As RecordDataType
  End Structure

End Class
