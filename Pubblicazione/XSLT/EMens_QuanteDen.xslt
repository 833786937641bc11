<?xml version="1.0" encoding="utf-8"?>
<!-- EMens_QuanteDen: the declaration that is sent (<name>_OK.xml), a copy of <name>_CC.xml or of
     the correct part after Gest. TorviLor counts the individual declarations and collaborators of
     each company from their elements, so no count is written here. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" indent="yes"/>
  <xsl:template match="@*|node()">
    <xsl:copy>
      <xsl:apply-templates select="@*|node()"/>
    </xsl:copy>
  </xsl:template>
</xsl:stylesheet>
