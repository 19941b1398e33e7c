<?xml version="1.0" encoding="utf-8"?>
<!-- Turns the XmlDataDocument of the error DataSet into a SpreadsheetML workbook: a row of column
     names, then a row for each faulty row. A DBNull cell has no element, so the columns are every
     name that some row holds, and each row gets a cell for each of them. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
    xmlns="urn:schemas-microsoft-com:office:spreadsheet"
    xmlns:ss="urn:schemas-microsoft-com:office:spreadsheet">
  <!-- SaveExcel writes the text as UTF-8, so no declaration may name another encoding. -->
  <xsl:output method="xml" omit-xml-declaration="yes"/>
  <xsl:key name="column" match="/*/*/*" use="local-name()"/>
  <xsl:variable name="columns" select="/*/*/*[generate-id() = generate-id(key('column', local-name())[1])]"/>

  <xsl:template match="/">
    <Workbook>
      <Worksheet ss:Name="QuestionaireError">
        <Table>
          <Row>
            <xsl:for-each select="$columns">
              <Cell><Data ss:Type="String"><xsl:value-of select="local-name()"/></Data></Cell>
            </xsl:for-each>
          </Row>
          <xsl:for-each select="/*/*">
            <xsl:variable name="row" select="."/>
            <Row>
              <xsl:for-each select="$columns">
                <xsl:variable name="name" select="local-name()"/>
                <Cell><Data ss:Type="String"><xsl:value-of select="$row/*[local-name() = $name]"/></Data></Cell>
              </xsl:for-each>
            </Row>
          </xsl:for-each>
        </Table>
      </Worksheet>
    </Workbook>
  </xsl:template>
</xsl:stylesheet>
