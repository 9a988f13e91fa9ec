' Stand-in for Geral.ini, the maker's reader and writer of .isi files, which cannot be had here.
' The file is in ini format; section and key names match without regard to case, as in Windows'
' profile files, and a missing file or key reads as "".
Public Class ini
    Public Property FicheiroIni As String

    Public Function Ler(ByVal sSeccao As String, ByVal sChave As String, ByVal bCodificado As Boolean) As String
        Dim asLinhas As List(Of String) = LerLinhas()
        Dim nLinha As Integer = Procurar(asLinhas, sSeccao, sChave)
        If nLinha < 0 Then Return ""
        Return asLinhas(nLinha).Substring(asLinhas(nLinha).IndexOf("="c) + 1).Trim
    End Function

    Public Sub Escrever(ByVal sSeccao As String, ByVal sChave As String, ByVal sValor As String, ByVal bCodificado As Boolean)
        Dim asLinhas As List(Of String) = LerLinhas()
        Dim nLinha As Integer = Procurar(asLinhas, sSeccao, sChave)
        If nLinha >= 0 Then
            asLinhas(nLinha) = sChave & "=" & sValor
        Else
            nLinha = asLinhas.FindIndex(Function(s) Seccao(s) = sSeccao.ToUpper)
            If nLinha < 0 Then
                asLinhas.Add("[" & sSeccao & "]")
                nLinha = asLinhas.Count - 1
            End If
            ' The key goes after the last line of its section.
            nLinha += 1
            While nLinha < asLinhas.Count AndAlso Seccao(asLinhas(nLinha)) Is Nothing
                nLinha += 1
            End While
            asLinhas.Insert(nLinha, sChave & "=" & sValor)
        End If
        IO.File.WriteAllLines(FicheiroIni, asLinhas)
    End Sub

    Private Function LerLinhas() As List(Of String)
        If Not IO.File.Exists(FicheiroIni) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(FicheiroIni))
    End Function

    ' The section a "[name]" line opens, in capitals, or Nothing for any other line.
    Private Function Seccao(ByVal sLinha As String) As String
        sLinha = sLinha.Trim
        If sLinha.StartsWith("[") AndAlso sLinha.EndsWith("]") Then Return sLinha.Substring(1, sLinha.Length - 2).Trim.ToUpper
        Return Nothing
    End Function

    Private Function Procurar(ByVal asLinhas As List(Of String), ByVal sSeccao As String, ByVal sChave As String) As Integer
        Dim sActual As String = Nothing
        For nLinha As Integer = 0 To asLinhas.Count - 1
            Dim sNova As String = Seccao(asLinhas(nLinha))
            If sNova IsNot Nothing Then
                sActual = sNova
            ElseIf sActual = sSeccao.ToUpper AndAlso asLinhas(nLinha).Contains("=") AndAlso
                   asLinhas(nLinha).Split("="c)(0).Trim.ToUpper = sChave.ToUpper Then
                Return nLinha
            End If
        Next
        Return -1
    End Function
End Class
