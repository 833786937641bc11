Option Strict On
Option Explicit On 

''' <summary>
''' Checks a ten-digit employer registration number and remembers it when it passes. MatricolaEsatta
''' runs the checks, using MyIsNumeric to refuse a decimal separator. It records the outcome in two
''' fields that MatricolaValidata reads, so the property reflects only the latest call.
''' </summary>
Public Class Matricola
    'Matricola Helper Class

    '  N.B.
    ' Vincolo Validazione Matricola
    '
    ' nucleo sx SOMMA(cifre dispari), ultima cifra = cifra cx
    ' nucleo sx SOMMA(cifre pari), ultima cifra = cifra dx

    Private m_Matr As String
    ''' <summary>
    ''' Overwritten on every call, so a failed check hides a number validated earlier.
    ''' </summary>
    Private mb_Esatta As Boolean

    Public Function MatricolaEsatta(ByVal sMatr As String) As Boolean
        Const FormatoDueCifre As String = "00"
        Dim bret As Boolean = False
        If MyIsNumeric(sMatr) AndAlso Len(Trim(sMatr)) = 10 Then
            Dim i As Integer
            Dim sagenzia As Integer, nSommaDispari As Integer = 0, nSommaPari As Integer = 0
            sagenzia = CInt(Val(Microsoft.VisualBasic.Left(sMatr, 2)))
            ' Office code must be 1 to 95, and digits three to eight must not all be zero.
            If sagenzia > 0 And sagenzia <= 95 And Val(Mid(sMatr, 3, 6)) <> 0 Then
                For i = 1 To 7 Step 2
                    nSommaDispari = CInt(nSommaDispari + Val(Mid(sMatr, i, 1)))
                Next i
                For i = 2 To 8 Step 2
                    nSommaPari = CInt(nSommaPari + Val(Mid(sMatr, i, 1)))
                Next i
                ' Each check digit is the last digit of a sum: for 0112345693, odd positions give
                ' 0+1+3+5=9 and even positions give 1+2+4+6=13, so 9 and 3.
                If Mid(sMatr, 9, 1) = Microsoft.VisualBasic.Right(Format(nSommaDispari, FormatoDueCifre), 1) And _
                        Mid(sMatr, 10, 1) = Microsoft.VisualBasic.Right(Format(nSommaPari, FormatoDueCifre), 1) Then
                    bret = True
                    m_Matr = sMatr
                End If
            End If
        End If
        mb_Esatta = bret
        Return bret
    End Function
    Public ReadOnly Property MatricolaValidata() As String
        Get
            If mb_Esatta Then
                MatricolaValidata = m_Matr
            Else
                MatricolaValidata = ""
            End If
        End Get
    End Property
    Private Function MyIsNumeric(ByVal Valore As Object) As Boolean
        'Override IsNumeric to reject decimal separators
        Dim iPos As Integer
        Dim bRet As Boolean = True
        ' A period or comma fails even when IsNumeric accepts the text.
        If IsNumeric(Valore) Then
            iPos = InStr(CStr(Valore), ".")
            If iPos = 0 Then
                iPos = InStr(CStr(Valore), ",")
                If iPos > 0 Then bRet = False
            Else
                bRet = False
            End If
        Else
            bRet = False
        End If
        Return bRet
    End Function

End Class
