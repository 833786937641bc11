<?xml version="1.0" encoding="UTF-8"?>
<!-- Parte errata della denuncia (GestErr\<nome>_CC_Errato.xml): le aziende, le liste e le
     denunce che non vanno nella parte esatta; Stato="1" segna ogni elemento che ha un errore
     proprio nel log dei controlli (FenviRioErr, controllo per errati), come lo conta Gest. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
    xmlns:err="urn:LANDERIOExtERRObjects" exclude-result-prefixes="err">
  <xsl:output method="xml" encoding="UTF-8" indent="no"/>

  <xsl:template match="/DenunceRetributiveMensili">
    <xsl:copy>
      <xsl:copy-of select="@*"/>
      <xsl:for-each select="DatiMittente">
        <xsl:copy>
          <xsl:call-template name="Stato">
            <xsl:with-param name="errore" select="err:EsisteErroreMittente()"/>
          </xsl:call-template>
        </xsl:copy>
      </xsl:for-each>
      <xsl:apply-templates select="Azienda"/>
    </xsl:copy>
  </xsl:template>

  <xsl:template match="Azienda">
    <xsl:variable name="am" select="string(AnnoMeseDenuncia)"/>
    <xsl:variable name="cf" select="string(CFAzienda)"/>
    <xsl:variable name="tutta" select="err:EsisteErroreAzienda(0, $am, $cf)"/>
    <xsl:variable name="den" select="ListaDenunceIndividuali/DenunciaIndividuale[$tutta or err:EsisteErroreDen(0, $am, $cf, string(../Matricola), string(CFLavoratore), string(Qualifica1), string(TipoContribuzione))]"/>
    <xsl:variable name="coll" select="ListaCollaboratori/Collaboratore[$tutta or err:EsisteErroreColl(0, $am, $cf, string(../CAP), string(../ISTAT), string(CFCollaboratore), string(TipoRapporto), string(Aliquota))]"/>
    <xsl:if test="$tutta or $den or $coll">
      <xsl:copy>
        <xsl:call-template name="Stato">
          <xsl:with-param name="errore" select="err:EsisteErroreAzienda(1, $am, $cf)"/>
          <xsl:with-param name="figli" select="node()[not(self::ListaDenunceIndividuali or self::ListaCollaboratori)]"/>
        </xsl:call-template>
        <xsl:for-each select="ListaDenunceIndividuali[$tutta or DenunciaIndividuale[count(. | $den) = count($den)]]">
          <xsl:copy>
            <xsl:call-template name="Stato">
              <xsl:with-param name="errore" select="err:EsisteErroreListaDenunceIndividuali(1, $am, $cf, string(Matricola))"/>
              <xsl:with-param name="figli" select="node()[not(self::DenunciaIndividuale)]"/>
            </xsl:call-template>
            <xsl:for-each select="DenunciaIndividuale[count(. | $den) = count($den)]">
              <xsl:copy>
                <xsl:call-template name="Stato">
                  <xsl:with-param name="errore" select="err:EsisteErroreDen(1, $am, $cf, string(../Matricola), string(CFLavoratore), string(Qualifica1), string(TipoContribuzione))"/>
                </xsl:call-template>
              </xsl:copy>
            </xsl:for-each>
          </xsl:copy>
        </xsl:for-each>
        <xsl:for-each select="ListaCollaboratori[$tutta or Collaboratore[count(. | $coll) = count($coll)]]">
          <xsl:copy>
            <xsl:call-template name="Stato">
              <xsl:with-param name="errore" select="err:EsisteErroreListaCollaboratori(1, $am, $cf, string(CAP), string(ISTAT))"/>
              <xsl:with-param name="figli" select="node()[not(self::Collaboratore)]"/>
            </xsl:call-template>
            <xsl:for-each select="Collaboratore[count(. | $coll) = count($coll)]">
              <xsl:copy>
                <xsl:call-template name="Stato">
                  <xsl:with-param name="errore" select="err:EsisteErroreColl(1, $am, $cf, string(../CAP), string(../ISTAT), string(CFCollaboratore), string(TipoRapporto), string(Aliquota))"/>
                </xsl:call-template>
              </xsl:copy>
            </xsl:for-each>
          </xsl:copy>
        </xsl:for-each>
      </xsl:copy>
    </xsl:if>
  </xsl:template>

  <!-- Attributi del nodo corrente, Stato 1 se ha un errore proprio, poi i figli indicati. -->
  <xsl:template name="Stato">
    <xsl:param name="errore"/>
    <xsl:param name="figli" select="node()"/>
    <xsl:copy-of select="@*"/>
    <xsl:if test="$errore">
      <xsl:attribute name="Stato">1</xsl:attribute>
    </xsl:if>
    <xsl:copy-of select="$figli"/>
  </xsl:template>

</xsl:stylesheet>
