<?xml version="1.0" encoding="utf-8"?>
<!-- Start page: the recent files as links the preview editor opens, the tip and the start-up option. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8"/>
  <xsl:param name="examplesPath"/>
  <xsl:param name="basePath"/>
  <xsl:param name="displayStartPage"/>
  <xsl:param name="showTip"/>
  <xsl:template match="/">
    <html>
      <head><title>Start Page</title></head>
      <body>
        <h2>Recent files</h2>
        <ul>
          <xsl:for-each select="recent/files/file">
            <li>
              <a>
                <xsl:attribute name="href">
                  <xsl:choose>
                    <xsl:when test="starts-with(@src, '/')">file://</xsl:when>
                    <xsl:otherwise>file:///</xsl:otherwise>
                  </xsl:choose>
                  <xsl:value-of select="translate(@src, '\', '/')"/>
                </xsl:attribute>
                <xsl:value-of select="."/>
              </a>
              <xsl:text> </xsl:text>
              <small><xsl:value-of select="@lastModified"/></small>
            </li>
          </xsl:for-each>
        </ul>
        <h2>Tip <xsl:value-of select="$showTip"/></h2>
        <p><a href="tip://next">Next tip</a></p>
        <p>
          <a href="option://startpage">
            <xsl:choose>
              <xsl:when test="$displayStartPage = 'True'">Do not show this page at start-up</xsl:when>
              <xsl:otherwise>Show this page at start-up</xsl:otherwise>
            </xsl:choose>
          </a>
        </p>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
