<?xml version="1.0" encoding="utf-8"?>
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:include href="Common.xslt"/>

  <xsl:template match="data" mode="report">
    <xsl:choose>
      <xsl:when test="productivity-grades">
        <table>
          <tr><th>Date</th><th></th><th>Grade</th></tr>
          <xsl:for-each select="productivity-grades">
            <tr>
              <td><xsl:value-of select="date-s"/></td>
              <xsl:call-template name="bar"><xsl:with-param name="pct" select="grade"/></xsl:call-template>
              <td class="num"><xsl:value-of select="grade"/>%</td>
            </tr>
          </xsl:for-each>
        </table>
      </xsl:when>
      <xsl:otherwise><xsl:call-template name="empty"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
