<?xml version="1.0"?>
<!-- Turns the converter's records into an Excel XML spreadsheet: a heading row, then a row a record. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
    xmlns="urn:schemas-microsoft-com:office:spreadsheet"
    xmlns:ss="urn:schemas-microsoft-com:office:spreadsheet">
  <xsl:template match="/records">
    <Workbook>
      <Worksheet ss:Name="records">
        <Table>
          <Row>
            <xsl:for-each select="record[1]/*">
              <Cell><Data ss:Type="String"><xsl:value-of select="name()" /></Data></Cell>
            </xsl:for-each>
          </Row>
          <xsl:for-each select="record">
            <Row>
              <xsl:for-each select="*">
                <Cell><Data ss:Type="String"><xsl:value-of select="." /></Data></Cell>
              </xsl:for-each>
            </Row>
          </xsl:for-each>
        </Table>
      </Worksheet>
    </Workbook>
  </xsl:template>
</xsl:stylesheet>
