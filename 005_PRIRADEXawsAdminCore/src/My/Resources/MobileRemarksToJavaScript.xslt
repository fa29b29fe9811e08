<?xml version="1.0" encoding="utf-8"?>
<!--
  Turns the mobile remark XML (MobileXmlFile) into the script the web client reads:
  one call of priradexAws.add({...}) per remark group, with the remarks that are shown.
  The extension object "helper" (MobileTransformationHelper) is handed in by MobileJavaScriptFile.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:helper="urn:priradex.aws.helper" exclude-result-prefixes="helper">
  <xsl:output method="text" encoding="utf-8"/>

  <xsl:template match="/">
    <xsl:text>var priradexAws = priradexAws || { remarkGroups: [], add: function (group) { this.remarkGroups.push(group); } };&#10;</xsl:text>
    <xsl:text>priradexAws.add({&#10;</xsl:text>
    <xsl:text>  "id": "</xsl:text><xsl:value-of select="helper:GetRemarkGroupId()"/><xsl:text>",&#10;</xsl:text>
    <xsl:text>  "kind": "mobile",&#10;</xsl:text>
    <xsl:text>  "version": "</xsl:text><xsl:value-of select="helper:GetVersion()"/><xsl:text>",&#10;</xsl:text>
    <xsl:text>  "lastUpdate": "</xsl:text><xsl:value-of select="helper:EscapeJsonChars(string(/root/settings/lastUpdate))"/><xsl:text>",&#10;</xsl:text>
    <xsl:text>  "expiredMessageDisplayOffset": </xsl:text><xsl:value-of select="helper:GetExpiredMessageDisplayOffset()"/><xsl:text>,&#10;</xsl:text>
    <xsl:text>  "remarks": [</xsl:text>
    <xsl:for-each select="/root/remarks/remark">
      <xsl:if test="position() &gt; 1">,</xsl:if>
      <xsl:text>&#10;    {&#10;</xsl:text>
      <xsl:text>      "id": "</xsl:text><xsl:value-of select="@id"/><xsl:text>",&#10;</xsl:text>
      <xsl:text>      "type": "</xsl:text><xsl:value-of select="@type"/><xsl:text>",&#10;</xsl:text>
      <xsl:text>      "contentType": "</xsl:text><xsl:value-of select="contentType"/><xsl:text>",&#10;</xsl:text>
      <xsl:call-template name="time"><xsl:with-param name="name" select="'startTime'"/><xsl:with-param name="time" select="startTime"/></xsl:call-template>
      <xsl:call-template name="time"><xsl:with-param name="name" select="'endTime'"/><xsl:with-param name="time" select="endTime"/></xsl:call-template>
      <xsl:text>      "reason": </xsl:text><xsl:call-template name="localizations"><xsl:with-param name="node" select="reason"/></xsl:call-template><xsl:text>,&#10;</xsl:text>
      <xsl:text>      "message": </xsl:text><xsl:call-template name="localizations"><xsl:with-param name="node" select="message"/><xsl:with-param name="html" select="true()"/></xsl:call-template><xsl:text>,&#10;</xsl:text>
      <xsl:text>      "categories": [</xsl:text>
      <xsl:for-each select="restrictions/categories/category">
        <xsl:variable name="category" select="helper:CreateCategoryObject(string(@id))"/>
        <xsl:if test="string-length($category) &gt; 0"><xsl:value-of select="$category"/><xsl:text>,</xsl:text></xsl:if>
      </xsl:for-each>
      <xsl:text>]</xsl:text>
      <xsl:text>&#10;    }</xsl:text>
    </xsl:for-each>
    <xsl:text>&#10;  ]&#10;});&#10;</xsl:text>
  </xsl:template>

  <!-- "startTime": new Date(...), "startTimeVisible": true|false, -->
  <xsl:template name="time">
    <xsl:param name="name"/>
    <xsl:param name="time"/>
    <xsl:text>      "</xsl:text><xsl:value-of select="$name"/><xsl:text>": </xsl:text>
    <xsl:value-of select="helper:ToJavaScriptDate(string($time/@type), string($time))"/><xsl:text>,&#10;</xsl:text>
    <xsl:text>      "</xsl:text><xsl:value-of select="$name"/><xsl:text>Visible": </xsl:text>
    <xsl:value-of select="helper:ToLowerCase(string($time/@visible))"/><xsl:text>,&#10;</xsl:text>
  </xsl:template>

  <!-- { "default": "...", "de-CH": "..." }; rich text becomes HTML (line breaks, links) -->
  <xsl:template name="localizations">
    <xsl:param name="node"/>
    <xsl:param name="html" select="false()"/>
    <xsl:text>{</xsl:text>
    <xsl:for-each select="$node/localization">
      <xsl:if test="position() &gt; 1">, </xsl:if>
      <xsl:text>"</xsl:text><xsl:value-of select="@langid"/><xsl:text>": "</xsl:text>
      <xsl:choose>
        <xsl:when test="$html"><xsl:value-of select="helper:EscapeJsonChars(helper:ConvertToHtmlString(string(.)))"/></xsl:when>
        <xsl:otherwise><xsl:value-of select="helper:EscapeJsonChars(string(.))"/></xsl:otherwise>
      </xsl:choose>
      <xsl:text>"</xsl:text>
    </xsl:for-each>
    <xsl:text>}</xsl:text>
  </xsl:template>

</xsl:stylesheet>
