<?xml version="1.0" encoding="utf-8"?>
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:include href="Common.xslt"/>

  <xsl:template match="data" mode="report">
    <xsl:choose>
      <xsl:when test="disk-space-usage">
        <table>
          <tr><th>Date</th><th></th><th>Space</th><th>Snapshots</th><th>Average size</th></tr>
          <xsl:for-each select="disk-space-usage">
            <tr>
              <td><xsl:value-of select="date-s"/></td>
              <xsl:call-template name="bar"><xsl:with-param name="pct" select="pct"/></xsl:call-template>
              <td class="num"><xsl:value-of select="space"/> MB</td>
              <td class="num"><xsl:value-of select="cnt"/></td>
              <td class="num"><xsl:value-of select="avg-space"/> KB</td>
            </tr>
          </xsl:for-each>
        </table>
      </xsl:when>
      <xsl:otherwise><xsl:call-template name="empty"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
