<?xml version="1.0" encoding="utf-8"?>
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:include href="Common.xslt"/>

  <xsl:template match="data" mode="report">
    <xsl:for-each select="browser-info">
      <h2>Web sites in <xsl:value-of select="browser-name"/> (<xsl:value-of select="overall-pct"/>% of all time)</h2>
    </xsl:for-each>
    <xsl:choose>
      <xsl:when test="prog-stats">
        <table>
          <tr><th></th><th>Program</th><th></th><th>%</th><th>Time</th></tr>
          <xsl:for-each select="prog-stats">
            <tr>
              <td><xsl:if test="img-src != ''"><img src="{img-src}" width="16" height="16" alt=""/></xsl:if></td>
              <td>
                <xsl:choose>
                  <!-- A browser links to the web sites used in it. -->
                  <xsl:when test="drilldown = 1 and not(/data/browser-info)">
                    <a href="?ProgramID={prog-id}&amp;ParamPercentageOverall={pct}&amp;ProgramName={prog}"><xsl:value-of select="prog"/></a>
                  </xsl:when>
                  <xsl:otherwise><xsl:value-of select="prog"/></xsl:otherwise>
                </xsl:choose>
              </td>
              <xsl:call-template name="bar"><xsl:with-param name="pct" select="pct"/></xsl:call-template>
              <td class="num"><xsl:value-of select="pct"/>%</td>
              <td class="num"><xsl:value-of select="mins-s"/></td>
            </tr>
          </xsl:for-each>
        </table>
        <p>Total time: <xsl:value-of select="stats-summary/total-mins-s"/></p>
      </xsl:when>
      <xsl:otherwise><xsl:call-template name="empty"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
