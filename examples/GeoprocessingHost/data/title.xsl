<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:res="http://www.esri.com/metadata/res/">
<xsl:param name="gpparam"/>
<xsl:template match="/"><report param="{$gpparam}"><res:IDS_XSLTRANSFORM_DISP/>: <xsl:value-of select="metadata/idinfo/citation/citeinfo/title"/></report></xsl:template>
</xsl:stylesheet>
