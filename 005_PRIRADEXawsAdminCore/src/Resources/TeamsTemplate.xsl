<?xml version="1.0" encoding="utf-8"?>
<!-- Microsoft Teams incoming-webhook message card of a remark (JsonStringExport). Input: <{RemarkType}[Warning|Update|Resolve]>
     with remark/reason, remark/message and remark/fragment (already JSON-escaped), remark/contenttype, optional
     remark/start, remark/end, remark/applications, and appVersion, registeredName. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="text" encoding="utf-8"/>

  <xsl:template name="escape">
    <xsl:param name="text"/>
    <xsl:choose>
      <xsl:when test="contains($text, '\')">
        <xsl:call-template name="escape-quotes"><xsl:with-param name="text" select="substring-before($text, '\')"/></xsl:call-template>
        <xsl:text>\\</xsl:text>
        <xsl:call-template name="escape"><xsl:with-param name="text" select="substring-after($text, '\')"/></xsl:call-template>
      </xsl:when>
      <xsl:otherwise>
        <xsl:call-template name="escape-quotes"><xsl:with-param name="text" select="$text"/></xsl:call-template>
      </xsl:otherwise>
    </xsl:choose>
  </xsl:template>

  <xsl:template name="escape-quotes">
    <xsl:param name="text"/>
    <xsl:choose>
      <xsl:when test="contains($text, '&quot;')">
        <xsl:value-of select="substring-before($text, '&quot;')"/>
        <xsl:text>\"</xsl:text>
        <xsl:call-template name="escape-quotes"><xsl:with-param name="text" select="substring-after($text, '&quot;')"/></xsl:call-template>
      </xsl:when>
      <xsl:otherwise><xsl:value-of select="$text"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>

  <xsl:template name="fact">
    <xsl:param name="name"/>
    <xsl:param name="value"/>
    <xsl:text>,{"name":"</xsl:text><xsl:value-of select="$name"/><xsl:text>","value":"</xsl:text>
    <xsl:call-template name="escape"><xsl:with-param name="text" select="$value"/></xsl:call-template>
    <xsl:text>"}</xsl:text>
  </xsl:template>

  <xsl:template match="/*">
    <xsl:variable name="color">
      <xsl:choose>
        <xsl:when test="remark/contenttype = 'alarm'">D40000</xsl:when>
        <xsl:when test="remark/contenttype = 'incident'">FF8C00</xsl:when>
        <xsl:when test="remark/contenttype = 'change'">0078D7</xsl:when>
        <xsl:when test="remark/contenttype = 'information'">107C10</xsl:when>
        <xsl:otherwise>808080</xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <xsl:text>{"@type":"MessageCard","@context":"https://schema.org/extensions","themeColor":"</xsl:text>
    <xsl:value-of select="$color"/>
    <xsl:text>","summary":"</xsl:text>
    <xsl:call-template name="escape"><xsl:with-param name="text" select="remark/reason"/></xsl:call-template>
    <xsl:text>","title":"</xsl:text>
    <xsl:call-template name="escape"><xsl:with-param name="text" select="remark/reason"/></xsl:call-template>
    <xsl:text>","text":"</xsl:text>
    <xsl:value-of select="remark/message"/>
    <xsl:text>","sections":[{"text":"</xsl:text>
    <xsl:value-of select="remark/fragment"/>
    <xsl:text>","facts":[{"name":"Type","value":"</xsl:text>
    <xsl:value-of select="local-name()"/>
    <xsl:text>"}</xsl:text>
    <xsl:if test="remark/start">
      <xsl:call-template name="fact"><xsl:with-param name="name">Start</xsl:with-param><xsl:with-param name="value" select="remark/start"/></xsl:call-template>
    </xsl:if>
    <xsl:if test="remark/end">
      <xsl:call-template name="fact"><xsl:with-param name="name">End</xsl:with-param><xsl:with-param name="value" select="remark/end"/></xsl:call-template>
    </xsl:if>
    <xsl:if test="remark/applications">
      <xsl:call-template name="fact"><xsl:with-param name="name">Applications</xsl:with-param><xsl:with-param name="value" select="remark/applications"/></xsl:call-template>
    </xsl:if>
    <xsl:text>]}],"potentialAction":[]}</xsl:text>
  </xsl:template>
</xsl:stylesheet>
