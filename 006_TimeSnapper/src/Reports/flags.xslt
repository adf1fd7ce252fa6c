<?xml version="1.0" encoding="utf-8"?>
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:include href="Common.xslt"/>

  <!-- A text column or the comment is shown only if the flags table still has it (ReportData
       removes the columns without data). -->
  <xsl:template match="data" mode="report">
    <xsl:choose>
      <xsl:when test="flags">
        <table>
          <tr>
            <th>Date</th><th>Type</th>
            <xsl:for-each select="flag-columns">
              <xsl:variable name="n" select="name"/>
              <xsl:if test="../flags/*[local-name() = $n]"><th><xsl:value-of select="caption"/></th></xsl:if>
            </xsl:for-each>
            <xsl:if test="flags/comment"><th>Comment</th></xsl:if>
            <th>Time</th>
          </tr>
          <xsl:for-each select="flags">
            <xsl:variable name="flag" select="."/>
            <tr>
              <td><xsl:value-of select="date-s"/></td>
              <td><span class="swatch" style="background-color: {color}">&#160;&#160;&#160;</span>&#160;<xsl:value-of select="type"/></td>
              <xsl:for-each select="../flag-columns">
                <xsl:variable name="n" select="name"/>
                <xsl:if test="../flags/*[local-name() = $n]"><td><xsl:value-of select="$flag/*[local-name() = $n]"/></td></xsl:if>
              </xsl:for-each>
              <xsl:if test="../flags/comment"><td><xsl:value-of select="comment"/></td></xsl:if>
              <td class="num"><xsl:value-of select="min-s"/></td>
            </tr>
          </xsl:for-each>
        </table>
      </xsl:when>
      <xsl:otherwise><xsl:call-template name="empty"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
