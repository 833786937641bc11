<?xml version="1.0" encoding="UTF-8"?>
<!-- Parte esatta della denuncia (GestErr\<nome>_CC_Esatto.xml): tiene le aziende, le liste e
     le denunce senza errori nel log dei controlli (FenviRioErr, controllo per esatti: vale anche
     l'errore di un livello superiore); un'azienda senza denunce esatte non resta. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
    xmlns:err="urn:LANDERIOExtERRObjects" exclude-result-prefixes="err">
  <xsl:output method="xml" encoding="UTF-8" indent="no"/>

  <xsl:template match="/DenunceRetributiveMensili">
    <xsl:copy>
      <xsl:copy-of select="@*"/>
      <DatiMittente Stato="0">
        <xsl:copy-of select="DatiMittente/node()"/>
      </DatiMittente>
      <xsl:apply-templates select="Azienda"/>
    </xsl:copy>
  </xsl:template>

  <xsl:template match="Azienda">
    <xsl:variable name="am" select="string(AnnoMeseDenuncia)"/>
    <xsl:variable name="cf" select="string(CFAzienda)"/>
    <xsl:variable name="den" select="ListaDenunceIndividuali/DenunciaIndividuale[not(err:EsisteErroreDen(0, $am, $cf, string(../Matricola), string(CFLavoratore), string(Qualifica1), string(TipoContribuzione)))]"/>
    <xsl:variable name="coll" select="ListaCollaboratori/Collaboratore[not(err:EsisteErroreColl(0, $am, $cf, string(../CAP), string(../ISTAT), string(CFCollaboratore), string(TipoRapporto), string(Aliquota)))]"/>
    <xsl:if test="($den or $coll) and not(err:EsisteErroreAzienda(0, $am, $cf))">
      <xsl:copy>
        <xsl:copy-of select="@*"/>
        <xsl:copy-of select="node()[not(self::ListaDenunceIndividuali or self::ListaCollaboratori)]"/>
        <xsl:for-each select="ListaDenunceIndividuali[DenunciaIndividuale[count(. | $den) = count($den)]]">
          <xsl:copy>
            <xsl:copy-of select="@* | node()[not(self::DenunciaIndividuale)]"/>
            <xsl:copy-of select="DenunciaIndividuale[count(. | $den) = count($den)]"/>
          </xsl:copy>
        </xsl:for-each>
        <xsl:for-each select="ListaCollaboratori[Collaboratore[count(. | $coll) = count($coll)]]">
          <xsl:copy>
            <xsl:copy-of select="@* | node()[not(self::Collaboratore)]"/>
            <xsl:copy-of select="Collaboratore[count(. | $coll) = count($coll)]"/>
          </xsl:copy>
        </xsl:for-each>
      </xsl:copy>
    </xsl:if>
  </xsl:template>

</xsl:stylesheet>
