<?xml version="1.0" encoding="utf-8"?>
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:include href="Common.xslt"/>

  <!-- The words of the window titles, sized by weight (0-7). A word links to the cloud of the
       titles holding it. -->
  <xsl:template match="data" mode="report">
    <xsl:variable name="word" select="info[name = 'WordCloud.FilterWord']/value"/>
    <xsl:if test="$word != ''">
      <h2>Window titles containing "<xsl:value-of select="$word"/>"</h2>
    </xsl:if>
    <xsl:choose>
      <xsl:when test="activity-cloud">
        <p class="cloud">
          <xsl:for-each select="activity-cloud">
            <xsl:sort select="word"/>
            <a class="w{weight}" href="?Word={word}" title="{occurrences}"><xsl:value-of select="word"/></a>
            <xsl:text> </xsl:text>
          </xsl:for-each>
        </p>
      </xsl:when>
      <xsl:otherwise><xsl:call-template name="empty"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
