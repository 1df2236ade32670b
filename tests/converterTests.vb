Imports System.Xml
Imports talrovo.flatfileconvert

'The library's jobs through converter's public calls.
Public Class converterTests

    'Two records from "HDR" up to the line before "END"; the line between them is in no record.
    Private Const Flat As String = "HDR001 Smith" & vbCrLf & "  12 Main St" & vbCrLf & "END" & vbCrLf & "between" & vbCrLf &
                                   "HDR002 Jones" & vbCrLf & "  9 Oak Ave" & vbCrLf & "END" & vbCrLf

    'Id and Street, then a field past the end of line 2 and one that line 2 ends inside.
    Private Const Fixed As String = "<definition version=""1.0""><recordstarttext>HDR</recordstarttext><recordendtext>END</recordendtext><datatype>TextFixed</datatype><fields>" &
        "<field name=""Id"" line=""1"" posstart=""4"" posend=""7"" format=""0"" /><field name=""Street"" line=""2"" posstart=""3"" posend=""0"" format=""0"" />" &
        "<field name=""Past"" line=""2"" posstart=""40"" posend=""45"" format=""0"" /><field name=""Short"" line=""2"" posstart=""5"" posend=""40"" format=""0"" /></fields></definition>"

    'Copies each record into a row element.
    Private Const Stylesheet As String = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
        "<xsl:template match=""/records""><rows><xsl:for-each select=""record""><row><xsl:value-of select=""Id"" /></row></xsl:for-each></rows></xsl:template></xsl:stylesheet>"

    ''' <summary>
    ''' Loads definition text into an XmlDocument and uses the converter's XmlDocument constructor,
    ''' the route most tests take.
    ''' </summary>
    Private Function Definition(ByVal xml As String) As converter
        Dim xdoc As New XmlDocument
        xdoc.LoadXml(xml)
        Return New converter(xdoc)
    End Function

    'Fields A, B and C at positions 1 to 3 of a delimited line.
    Private Function Delimited(ByVal delimiter As String, ByVal qualifier As String) As converter
        ' The delimiter and qualifier go into the XML as they are, so a tab must be passed as the
        ' character reference &#9;, and an empty qualifier gives an empty textqualifier element.
        Return Definition("<definition version=""1.0""><delimiter>" & delimiter & "</delimiter><textqualifier>" & qualifier & "</textqualifier><datatype>Delimited</datatype><fields>" &
                          "<field name=""A"" position=""1"" format=""0"" /><field name=""B"" position=""2"" format=""0"" /><field name=""C"" position=""3"" format=""0"" /></fields></definition>")
    End Function

    Private Function Rows(ByVal ds As DataSet) As String()
        ' Joins the values of each row of the "record" table with "|", so an empty field shows as
        ' nothing between two bars, as in "001|12 Main St||#Error#".
        Return ds.Tables("record").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub LoadsADefinitionFromAQuotedPathOrAnXmlDocument()
        ' The path is wrapped in double quotes, and the rows must equal those from the XmlDocument
        ' constructor.
        Dim fromPath As New converter("""" & TempFile("def.xml", Fixed) & """")
        Assert.Equal(Rows(Definition(Fixed).ConvertToDataset(New IO.StringReader(Flat))), Rows(fromPath.ConvertToDataset(New IO.StringReader(Flat))))
    End Sub

    <Fact>
    Public Sub AWrongVersionOrDataTypeRaisesArgumentException()
        ' A definition with a different version is refused when the converter is built, not when
        ' it converts.
        Assert.Throws(Of ArgumentException)(Function() Definition(Fixed.Replace("version=""1.0""", "version=""2.0""")))
        Dim ex = Assert.Throws(Of ArgumentException)(Function() Definition(Fixed.Replace("TextFixed", "Binary")))
        Assert.Contains("""Binary"" is not supported", ex.Message)
    End Sub

    <Fact>
    Public Sub FixedWidthTakesEachFieldFromItsLineAndPositions()
        Assert.Equal({"001|12 Main St||#Error#", "002|9 Oak Ave||#Error#"}, Rows(Definition(Fixed).ConvertToDataset(New IO.StringReader(Flat))))
    End Sub

    <Fact>
    Public Sub DelimitedSplitsEachLineWithTextQualifiers()
        Dim conv = Definition("<definition version=""1.0""><delimiter>,</delimiter><textqualifier>""</textqualifier><datatype>Delimited</datatype><fields>" &
                              "<field name=""City"" position=""2"" format=""0"" /><field name=""Name"" position=""1"" format=""0"" /><field name=""None"" position=""4"" format=""0"" /></fields></definition>")
        Dim lines = """Smith, John"",Springfield " & vbCrLf & """Lee """"Al"""""",""The """"Ville"""""""
        ' Columns follow the order of the definition, not the positions: City, Name, None. The
        ' comma inside the qualifiers is kept, a doubled qualifier becomes one quote, the trailing
        ' space after Springfield is gone, and position 4 is empty. The last line has no line
        ' break and is still read.
        Assert.Equal({"Springfield|Smith, John|", "The ""Ville""|Lee ""Al""|"}, Rows(conv.ConvertToDataset(New IO.StringReader(lines))))
    End Sub

    <Fact>
    Public Sub DelimitedKeepsEmptyTabFieldsWithNoQualifierAndEndsAnUnclosedQualifier()
        ' With no qualifier, two tabs in a row give an empty B instead of merging.
        Assert.Equal({"a||c"}, Rows(Delimited("&#9;", "").ConvertToDataset(New IO.StringReader("a" & vbTab & vbTab & "c"))))
        ' Runs in a task with a 10-second limit, so a conversion that never ends fails the test
        ' instead of blocking it. The rest of the line after the open qualifier becomes A.
        Dim unclosed = Threading.Tasks.Task.Run(Function() Rows(Delimited(",", """").ConvertToDataset(New IO.StringReader("""open, no end"))))
        Assert.True(unclosed.Wait(10000))
        Assert.Equal({"open, no end||"}, unclosed.Result)
    End Sub

    <Fact>
    Public Sub ConvertsAPathToADatasetAndToXML()
        Dim path = """" & TempFile("flat.txt", Flat) & """"
        Assert.Equal({"001|12 Main St||#Error#", "002|9 Oak Ave||#Error#"}, Rows(Definition(Fixed).ConvertToDataset(path)))
        ' The XML has a records root and one record element for each record, with one child per
        ' field in definition order; an empty field is an empty element.
        Assert.Equal("<records><record><Id>001</Id><Street>12 Main St</Street><Past /><Short>#Error#</Short></record>" &
                     "<record><Id>002</Id><Street>9 Oak Ave</Street><Past /><Short>#Error#</Short></record></records>",
                     Definition(Fixed).ConvertToXML(path).OuterXml)
    End Sub

    <Fact>
    Public Sub ConvertToFileWritesThroughTheStylesheetWithProcessingInstructions()
        Dim output = TempFile("out.xml")
        ' Arguments: flat text, output path, stylesheet reader, overwrite, then name and text
        ' pairs for processing instructions. These come after the XML declaration and before the
        ' stylesheet's output.
        Assert.True(Definition(Fixed).ConvertToFile(New IO.StringReader(Flat), output, XmlReader.Create(New IO.StringReader(Stylesheet)), False, {"note", "made by test"}))
        Dim xdoc As New XmlDocument
        xdoc.Load(output)
        Assert.Equal("<?xml version=""1.0""?><?note made by test?><rows><row>001</row><row>002</row></rows>", xdoc.OuterXml)
    End Sub

    <Fact>
    Public Sub AnExistingOutputIsRefusedWithoutOverwriteAndReplacedWithIt()
        Dim output = TempFile("out.xml", "old")
        Dim xsl = TempFile("rows.xsl", Stylesheet)
        Dim flatPath = TempFile("flat.txt", Flat)
        ' Without overwrite, an existing output throws UnauthorizedAccessException and its old
        ' text is kept; with overwrite it is replaced.
        Assert.Throws(Of UnauthorizedAccessException)(Function() Definition(Fixed).ConvertToFile(flatPath, output, xsl, False))
        Assert.Equal("old", IO.File.ReadAllText(output))
        Assert.True(Definition(Fixed).ConvertToFile(flatPath, output, xsl, True))
        Assert.Contains("<row>002</row>", IO.File.ReadAllText(output))
    End Sub

    <Fact>
    Public Sub ConvertToExcelXMLSpreadsheetAddsTheMsoApplicationInstruction()
        Dim output = TempFile("sheet.xml")
        ' As in the example program, the output path comes before the stylesheet path.
        Assert.True(Definition(Fixed).ConvertToExcelXMLSpreadsheet(TempFile("flat.txt", Flat), output, TempFile("rows.xsl", Stylesheet), False))
        Assert.Contains("<?mso-application progid=""Excel.Sheet""?>", IO.File.ReadAllText(output))
    End Sub

End Class
