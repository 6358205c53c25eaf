<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
<xsl:template match="/metadata"><assertions><assert name="title"><xsl:value-of select="idinfo/citation/citeinfo/title"/></assert></assertions></xsl:template>
</xsl:stylesheet>
