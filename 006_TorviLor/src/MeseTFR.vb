Imports System.Xml

''' <summary>
''' Monthly severance-pay data: two calculation bases kept as text, plus optional treasury and
''' pension-fund blocks, read from and written to a MeseTFR element.
''' </summary>
Public Class MeseTFR
    Implements IDisposable

#Region "-- Dichiarazione delle variabili"
    ''' <summary>
    ''' Both bases start as "" rather than Nothing, so new instances compare cleanly in Nodo and
    ''' PresentiDati.
    ''' </summary>
    Private m_BaseCalcoloTFR As String = ""
    Private m_BaseCalcoloPrevCompl As String = ""
    Private m_MeseTesoreria As MeseTesoreria
    Private m_MeseFondLANDERIO As MeseFondLANDERIO

#End Region

#Region "-- Costruttore di classe"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Every child is optional; the pension-fund block is selected by the element name
    ''' MeseFONDINPS, the same name MeseFondLANDERIO.Nodo writes.
    ''' </summary>
    Public Sub New(ByVal nodoXml As XmlNode)
        Dim Nodo As XmlNode
        With nodoXml
            Nodo = .SelectSingleNode("BaseCalcoloTFR")
            If Not Nodo Is Nothing Then
                m_BaseCalcoloTFR = Nodo.InnerText
            Else
                m_BaseCalcoloTFR = ""
            End If
            Nodo = .SelectSingleNode("BaseCalcoloPrevCompl")
            If Not Nodo Is Nothing Then
                m_BaseCalcoloPrevCompl = Nodo.InnerText
            Else
                m_BaseCalcoloPrevCompl = ""
            End If
            Nodo = .SelectSingleNode("MeseTesoreria")
            If Not Nodo Is Nothing Then
                m_MeseTesoreria = New MeseTesoreria(Nodo)
            Else
                m_MeseTesoreria = Nothing
            End If
            Nodo = .SelectSingleNode("MeseFONDINPS")
            If Not Nodo Is Nothing Then
                m_MeseFondLANDERIO = New MeseFondLANDERIO(Nodo)
            Else
                m_MeseFondLANDERIO = Nothing
            End If
        End With
    End Sub


#End Region


#Region "-- Creazione/Lettura del documento xml"
    ''' <summary>
    ''' BaseCalcoloTFR is always written, so the returned element always has at least one child; the
    ''' child-count check in GestioneTFR.Nodo therefore never filters it out, and emission depends
    ''' on PresentiDati. Children come out as BaseCalcoloTFR, BaseCalcoloPrevCompl, MeseTesoreria,
    ''' MeseFONDINPS.
    ''' </summary>
    Public Function Nodo(ByVal xmldoc As XmlDocument) As XmlNode
        Dim nodo1 As XmlNode
        nodo1 = xmldoc.CreateNode(XmlNodeType.Element, "MeseTFR", "")
        With nodo1
            Dim Nodo2 As XmlNode
            Dim newVal As String
            Dim nodo3 As XmlNode
            nodo3 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "BaseCalcoloTFR", ""), Nothing)
            'se nulla allora forzo la valorizzazione a zeri
            If m_BaseCalcoloTFR > "" Then
                ' A set base is trimmed, so " 1500 " is written as "1500".
                newVal = m_BaseCalcoloTFR.Trim
            Else
                ' The Integer 0 converts implicitly to the text "0", so an empty base is written
                ' as the element containing "0".
                newVal = 0
            End If
            nodo3.InsertBefore(xmldoc.CreateTextNode(newVal), Nothing)
            nodo3 = Nothing

            ' Unlike the TFR base, this base is omitted when empty and is written untrimmed.
            If m_BaseCalcoloPrevCompl > "" Then
                Nodo2 = .InsertBefore(xmldoc.CreateNode(XmlNodeType.Element, "BaseCalcoloPrevCompl", ""), Nothing)
                Nodo2.InsertBefore(xmldoc.CreateTextNode(m_BaseCalcoloPrevCompl), Nothing)
                Nodo2 = Nothing
            End If
            ' The treasury block is appended whenever its element has children, whatever
            ' MeseTesoreria.PresentiDati would say.
            If Not m_MeseTesoreria Is Nothing Then
                Nodo2 = m_MeseTesoreria.Nodo(xmldoc)
                If Nodo2.ChildNodes.Count > 0 Then
                    .AppendChild(Nodo2)
                End If
            End If
            If Not m_MeseFondLANDERIO Is Nothing Then
                Nodo2 = m_MeseFondLANDERIO.Nodo(xmldoc)
                If Nodo2.ChildNodes.Count > 0 Then
                    .AppendChild(Nodo2)
                End If
            End If
        End With
        Return nodo1
    End Function
#End Region

#Region "-- Public Properties di classe"
    Public Property BaseCalcoloPrevCompl() As String
        Get
            Return m_BaseCalcoloPrevCompl
        End Get
        Set(ByVal Value As String)
            m_BaseCalcoloPrevCompl = Value
        End Set
    End Property
    Public Property BaseCalcoloTFR() As String
        Get
            Return m_BaseCalcoloTFR
        End Get
        Set(ByVal Value As String)
            m_BaseCalcoloTFR = Value
        End Set
    End Property

    ''' <summary>
    ''' Created lazily so callers can fill treasury amounts directly through this property.
    ''' </summary>
    Public ReadOnly Property MeseTesoreria() As MeseTesoreria
        Get
            If m_MeseTesoreria Is Nothing Then
                m_MeseTesoreria = New MeseTesoreria
            End If
            Return (m_MeseTesoreria)
        End Get
    End Property

    Public ReadOnly Property MeseFondLANDERIO() As MeseFondLANDERIO
        Get
            If m_MeseFondLANDERIO Is Nothing Then
                m_MeseFondLANDERIO = New MeseFondLANDERIO
            End If
            Return (m_MeseFondLANDERIO)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns true at the first source of data, checked in this order: either base non-empty, then
    ''' MeseTesoreria.PresentiDati, then the pension-fund amounts.
    ''' </summary>
    Public Function PresentiDati() As Boolean
        Dim blnPresDati As Boolean = False
        ''S:11/07/2012:Seq.194887.Gestione TFR LANDERIO
        If m_BaseCalcoloPrevCompl <> "" Or m_BaseCalcoloPrevCompl <> "" Or m_BaseCalcoloTFR <> "" Then
            ''E:11/07/2012:Seq.194887.Gestione TFR LANDERIO
            blnPresDati = True
        End If
        ''S:10/08/2012:Seq.195484.Gestione TFR Attachoc trasferimento LANDERIO
        If Not blnPresDati Then
            If Not m_MeseTesoreria Is Nothing Then
                If m_MeseTesoreria.PresentiDati Then
                    blnPresDati = True
                End If
            End If
        End If
        ''E:10/08/2012:Seq.195484.Gestione TFR Attachoc trasferimento LANDERIO

        If Not blnPresDati Then
            If Not m_MeseFondLANDERIO Is Nothing Then
                ' The current amount is trimmed but the back amount is not. With empty bases, no
                ' treasury block, ImportoCorrente "  " and ImportoPregresso "", the result is
                ' false, while ImportoPregresso " " would make it true.
                If Trim(m_MeseFondLANDERIO.ImportoCorrente) <> "" Or m_MeseFondLANDERIO.ImportoPregresso <> "" Then
                    ''E:11/07/2012:Seq.194887.Gestione TFR LANDERIO
                    blnPresDati = True
                End If
            End If
        End If
        Return blnPresDati
    End Function

    ''' <summary>
    ''' Only drops the child references; a later property access creates empty blocks again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_MeseTesoreria Is Nothing Then
            m_MeseTesoreria = Nothing
        End If
        If Not m_MeseFondLANDERIO Is Nothing Then
            m_MeseFondLANDERIO = Nothing
        End If
    End Sub
End Class
