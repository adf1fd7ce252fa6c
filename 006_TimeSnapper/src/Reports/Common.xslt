<?xml version="1.0" encoding="utf-8"?>
<!-- Shared by every report: the page frame, the bar and the empty form. A report supplies the
     template match="data" mode="report". -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8"/>
  <xsl:param name="title"/>
  <xsl:param name="date-from"/>
  <xsl:param name="date-to"/>

  <xsl:template match="/">
    <html>
      <head>
        <title><xsl:value-of select="$title"/></title>
        <link rel="stylesheet" type="text/css" href="StyleSheet.css"/>
      </head>
      <body>
        <h1><xsl:value-of select="$title"/></h1>
        <p class="range"><xsl:value-of select="$date-from"/> - <xsl:value-of select="$date-to"/></p>
        <xsl:apply-templates select="data" mode="report"/>
      </body>
    </html>
  </xsl:template>

  <xsl:template name="bar">
    <xsl:param name="pct"/>
    <td class="barcell"><div class="bar" style="width: {$pct}%">&#160;</div></td>
  </xsl:template>

  <xsl:template name="empty">
    <p class="empty">No data for this period.</p>
  </xsl:template>
</xsl:stylesheet>
