<?xml version="1.0" encoding="utf-8"?>
<!-- E-mail body of a remark (HtmlStringExport). Input: <{RemarkType}[Warning|Update|Resolve]> with remark/reason,
     remark/message (already HTML), remark/contenttype, optional remark/start, remark/end, remark/applications,
     and appVersion, registeredName. An element is present only when its value is to be shown. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="no"/>

  <xsl:template match="/*">
    <xsl:variable name="kind" select="local-name()"/>
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
        <title><xsl:value-of select="remark/reason" disable-output-escaping="yes"/></title>
      </head>
      <body style="font-family: Segoe UI, Arial, sans-serif; font-size: 10pt;">
        <div class="{remark/contenttype}">
          <h2>
            <xsl:choose>
              <xsl:when test="substring($kind, string-length($kind) - 6) = 'Warning'">Warning: </xsl:when>
              <xsl:when test="substring($kind, string-length($kind) - 5) = 'Update'">Update: </xsl:when>
              <xsl:when test="substring($kind, string-length($kind) - 6) = 'Resolve'">Resolved: </xsl:when>
            </xsl:choose>
            <xsl:value-of select="remark/reason" disable-output-escaping="yes"/>
          </h2>
          <p><xsl:value-of select="remark/message" disable-output-escaping="yes"/></p>
          <table>
            <xsl:if test="remark/start">
              <tr><td>Start:</td><td><xsl:value-of select="remark/start"/></td></tr>
            </xsl:if>
            <xsl:if test="remark/end">
              <tr><td>End:</td><td><xsl:value-of select="remark/end"/></td></tr>
            </xsl:if>
            <xsl:if test="remark/applications">
              <tr><td>Applications:</td><td><xsl:value-of select="remark/applications"/></td></tr>
            </xsl:if>
          </table>
        </div>
        <p style="font-size: 8pt; color: #808080;">
          <xsl:value-of select="registeredName"/> - aws Admin <xsl:value-of select="appVersion"/>
        </p>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
