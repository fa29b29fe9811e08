<?xml version="1.0" encoding="utf-8"?>
<!-- Microsoft Teams workflow (Power Automate) post of a remark as an adaptive card (JsonStringExport). Same input as
     TeamsTemplate.xsl; message and fragment are already JSON-escaped with markdown line breaks. -->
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
    <xsl:text>,{"title":"</xsl:text><xsl:value-of select="$name"/><xsl:text>","value":"</xsl:text>
    <xsl:call-template name="escape"><xsl:with-param name="text" select="$value"/></xsl:call-template>
    <xsl:text>"}</xsl:text>
  </xsl:template>

  <xsl:template match="/*">
    <xsl:text>{"type":"message","attachments":[{"contentType":"application/vnd.microsoft.card.adaptive","content":{"$schema":"http://adaptivecards.io/schemas/adaptive-card.json","type":"AdaptiveCard","version":"1.4","body":[</xsl:text>
    <xsl:text>{"type":"TextBlock","size":"Medium","weight":"Bolder","wrap":true,"text":"</xsl:text>
    <xsl:call-template name="escape"><xsl:with-param name="text" select="remark/reason"/></xsl:call-template>
    <xsl:text>"},{"type":"TextBlock","wrap":true,"text":"</xsl:text>
    <xsl:value-of select="remark/message"/>
    <xsl:text>"}</xsl:text>
    <xsl:if test="string(remark/fragment) != ''">
      <xsl:text>,{"type":"TextBlock","wrap":true,"text":"</xsl:text>
      <xsl:value-of select="remark/fragment"/>
      <xsl:text>"}</xsl:text>
    </xsl:if>
    <xsl:text>,{"type":"FactSet","facts":[{"title":"Type","value":"</xsl:text>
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
    <xsl:text>]}]}}]}</xsl:text>
  </xsl:template>
</xsl:stylesheet>
