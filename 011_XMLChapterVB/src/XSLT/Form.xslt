<?xml version="1.0" encoding="utf-8"?>
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" />
  <xsl:template match="/form">
    <html>
      <head><title><xsl:value-of select="@title" /></title></head>
      <body>
        <form method="post" action="{@action}">
          <xsl:for-each select="field">
            <p><label><xsl:value-of select="@label" />: <input type="text" name="{@name}" /></label></p>
          </xsl:for-each>
          <input type="submit" value="Send" />
        </form>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
