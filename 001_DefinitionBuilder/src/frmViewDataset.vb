Imports System.IO
Imports System.Xml
Public Class frmViewDataset

    Public Sub New(ByVal xdoc As XmlDocument, ByVal tr As TextReader)
        'Required by the Windows Form Designer.
        InitializeComponent()

        'Convert flat file with definition and show records.
        Dim objConverter As talrovo.flatfileconvert.converter
        objConverter = New talrovo.flatfileconvert.converter(xdoc)
        dgvDataset.DataSource = objConverter.ConvertToDataset(tr)
        dgvDataset.DataMember = "record"
    End Sub

End Class
