Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports MySqlConnector

' Stand-in for Geral.AcessoDados, the maker's access to SQL Server, which cannot be had here: it and
' MariaDB, in sql_mode MSSQL, stand in for SQL Server. The SQL given is run as it is, but for the
' few SQL Server forms that MariaDB refuses, which Traduzir rewrites first.
Public Class AcessoDados
    Public Property ConectionString As String

    Public Function DataTable_Get(ByVal sSql As String) As DataTable
        Dim dtTabela As New DataTable
        Using oLigacao As MySqlConnection = Abrir(), oAdaptador As New MySqlDataAdapter(Traduzir(sSql), oLigacao)
            oAdaptador.Fill(dtTabela)
        End Using
        Return dtTabela
    End Function

    ' Saves the rows added to or changed in a table that the given SELECT read.
    Public Function DataTable_Set(ByVal dtTabela As DataTable, ByVal sSql As String) As Boolean
        Try
            Using oLigacao As MySqlConnection = Abrir(), oAdaptador As New MySqlDataAdapter(Traduzir(sSql), oLigacao),
                  oComandos As New MySqlCommandBuilder(oAdaptador) With {.ConflictOption = ConflictOption.OverwriteChanges}
                oAdaptador.Update(dtTabela)
            End Using
            Return True
        Catch ex As DbException
            Return False
        End Try
    End Function

    Public Function ExecutaSql(ByVal sSql As String) As Boolean
        Return ExecutaSqlEmTransacao(New List(Of String) From {sSql})
    End Function

    ' Runs all the statements in one transaction, rolled back on an error.
    Public Function ExecutaSqlEmTransacao(ByVal asSql As List(Of String)) As Boolean
        Using oLigacao As MySqlConnection = Abrir(), oTransaccao As MySqlTransaction = oLigacao.BeginTransaction()
            Try
                For Each sSql As String In asSql
                    Using oComando As New MySqlCommand(Traduzir(sSql), oLigacao, oTransaccao)
                        oComando.ExecuteNonQuery()
                    End Using
                Next
                oTransaccao.Commit()
                Return True
            Catch ex As DbException
                oTransaccao.Rollback()
                Return False
            End Try
        End Using
    End Function

    Private Function Abrir() As MySqlConnection
        Dim oLigacao As New MySqlConnection(ConectionString)
        oLigacao.Open()
        Using oComando As New MySqlCommand("SET SESSION sql_mode = 'MSSQL'", oLigacao)
            oComando.ExecuteNonQuery()
        End Using
        Return oLigacao
    End Function

    ' Rewrites the SQL Server forms that MariaDB refuses. Quoted literals are set aside first, so that
    ' nothing inside them is rewritten, and put back at the end.
    Private Shared Function Traduzir(ByVal sSql As String) As String
        Const LITERAL As String = "\x01\d+\x01"
        Const OPCOES As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        Dim asLiterais As New List(Of String)
        sSql = Regex.Replace(sSql, "'(?:[^']|'')*'", Function(m As Match)
                                                         asLiterais.Add(m.Value)
                                                         Return ChrW(1) & (asLiterais.Count - 1) & ChrW(1)
                                                     End Function)

        sSql = Regex.Replace(sSql, "\[dbo\]\.", "", OPCOES)
        Dim oIndice As Match = Regex.Match(sSql, "^\s*If\s+NOT\s+EXISTS\b.*?\bBEGIN\s+CREATE\s+NONCLUSTERED\s+INDEX\s+(\S+)\s+ON\s+(\S+)\s*(\([^)]*\))", OPCOES)
        If oIndice.Success Then
            sSql = "CREATE INDEX IF NOT EXISTS " & oIndice.Groups(1).Value & " ON " & oIndice.Groups(2).Value & " " & oIndice.Groups(3).Value
        End If
        sSql = Regex.Replace(sSql, "\bConvert\s*\(\s*DateTime\s*,\s*(" & LITERAL & ")\s*,\s*102\s*\)", "$1", OPCOES)
        sSql = Regex.Replace(sSql, "\bCONVERT\s*\(\s*INT\s*,\s*([^()]+?)\s*\)", "CAST($1 AS SIGNED)", OPCOES)
        sSql = Regex.Replace(sSql, "\bcast\s*\(([^()]+?)\s+as\s+nvarchar\s*\((\d+)\)\s*\)", "CAST($1 AS CHAR($2))", OPCOES)
        sSql = Regex.Replace(sSql, "(" & LITERAL & ")\s*\+", "$1 ||")
        sSql = Regex.Replace(sSql, "\+(\s*" & LITERAL & ")", "||$1")

        ' "Top n" becomes LIMIT n at the end of its own SELECT: before the parenthesis that closes it.
        Dim oTop As Match = Regex.Match(sSql, "\bselect\s+top\s+(\d+)\s", OPCOES)
        While oTop.Success
            Dim nInicio As Integer = oTop.Index + oTop.Length
            Dim nFim As Integer = nInicio
            Dim nNivel As Integer = 0
            Do While nFim < sSql.Length
                If sSql(nFim) = "("c Then nNivel += 1
                If sSql(nFim) = ")"c Then nNivel -= 1
                If nNivel < 0 Then Exit Do
                nFim += 1
            Loop
            sSql = sSql.Substring(0, oTop.Index) & "select " & sSql.Substring(nInicio, nFim - nInicio).TrimEnd &
                   " LIMIT " & oTop.Groups(1).Value & " " & sSql.Substring(nFim)
            oTop = Regex.Match(sSql, "\bselect\s+top\s+(\d+)\s", OPCOES)
        End While

        Return Regex.Replace(sSql, "\x01(\d+)\x01", Function(m As Match) asLiterais(CInt(m.Groups(1).Value)))
    End Function
End Class
