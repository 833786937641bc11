<?xml version="1.0" encoding="utf-8"?>
<!-- Phase 2: the declaration as it is, with the CaratteristicheContributive that the CC service
     returns for each ListaDenunceIndividuali that has none (none when the service knows nothing). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
                xmlns:ext="urn:LANDERIOExtObjects" exclude-result-prefixes="ext">
  <xsl:template match="@*|node()">
    <xsl:copy>
      <xsl:apply-templates select="@*|node()" />
    </xsl:copy>
  </xsl:template>
  <xsl:template match="ListaDenunceIndividuali[not(CaratteristicheContributive)]/Matricola">
    <xsl:copy-of select="." />
    <xsl:copy-of select="ext:NodoCC(string(.), string(../../AnnoMeseDenuncia))" />
  </xsl:template>
</xsl:stylesheet>
