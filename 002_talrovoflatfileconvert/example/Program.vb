'Short example of talrovo.flatfileconvert.converter.
'Usage: example.exe definition.xml flatfile.txt [stylesheet.xsl output.xml]
'With two arguments the records of the flat file are printed as XML. With a stylesheet and an
'output path too, the records are written as an Excel XML spreadsheet.
Module Program

    Sub Main(ByVal args As String())
        Dim objConverter As talrovo.flatfileconvert.converter

        objConverter = New talrovo.flatfileconvert.converter(args(0))
        If args.Length >= 4 Then
            If objConverter.ConvertToExcelXMLSpreadsheet(args(1), args(3), args(2), True) Then
                Console.WriteLine("Spreadsheet written to " & args(3))
            End If
        Else
            objConverter.ConvertToXML(args(1)).Save(Console.Out)
            Console.WriteLine()
        End If
    End Sub

End Module
