' Base class that brings a fixed-content table in line with rows supplied in code. A subclass
' gives the table name, the key column names and the rows from GetDados. Atualiza runs the
' structure hook and splits T's properties into key and non-key lists. It then reads all stored
' rows and, for each code row matched by key, emits an INSERT when it is missing or an UPDATE when
' any non-key value differs. All statements are sent in one batch. Rows found only in the database
' are left untouched.
Imports System.Reflection
Imports SULibrary
Imports VBLibrary

Public MustInherit Class clsTabelaFixa(Of T As New)
    Public MustOverride ReadOnly Property Tabela As String
    Public MustOverride ReadOnly Property CamposKey As String()

    Public MustOverride Function GetDados() As IEnumerable(Of T)

    Private props() As PropertyInfo
    Private props_keys As New List(Of PropertyInfo)
    Private props_others As New List(Of PropertyInfo)

    ''' <summary>
    ''' Runs before properties and stored rows are read, so structural changes made here are seen by
    ''' the rest of Atualiza.
    ''' </summary>
    Protected Overridable Sub AtualizaEstrutura()

    End Sub

    Private Sub LoadPropertyInfos()
        Dim objType = GetType(T)
        props = objType.GetProperties

        If Not props.Any Then Throw New Exception($"Não foram reconhecidas propriedades na classe da tabela fixa '{Tabela}'")
        If Not CamposKey.Any Then Throw New Exception($"Campos chave não definidos na classe para a tabela fixa '{Tabela}'")

        For Each prop In props
            ' Matching ignores case, so key "codigo" matches property Codigo.
            If CamposKey.Contains(prop.Name, StringComparer.OrdinalIgnoreCase) Then
                props_keys.Add(prop)
            Else
                props_others.Add(prop)
            End If
        Next

        ' This catches key names with no matching property: keys {"ID","Nome"} with only an ID
        ' property give 1 ≠ 2.
        If props_keys.Count <> CamposKey.Count Then Throw New Exception($"Os campos chave não foram reconhecidos corretamente na classe da tabela fixa '{Tabela}'")
    End Sub

    Public Sub Atualiza()
        AtualizaEstrutura()
        LoadPropertyInfos()

        ' Stored rows are read once and scanned linearly for each code row.
        Dim lstDadosGravados = GetDadosGravados()
        Dim lstDadosTabelaFixa = GetDados()

        Dim sql = New Text.StringBuilder

        For Each r In lstDadosTabelaFixa
            Dim reg = FindRecord(r, lstDadosGravados)

            If reg Is Nothing Then
                sql.AppendLine(GetInsert(r))
            ElseIf Not IsOutrosDadosIguais(r, reg) Then
                sql.AppendLine(GetUpdate(r))
            End If
        Next

        If sql.Length > 0 Then
            ' Nothing is executed when every code row already matches.
            clsSQL.RawExecuta(sql.ToString, Nothing)
        End If
    End Sub

    Private Function GetDadosGravados() As IEnumerable(Of T)
        Dim snp As DAORecordset
        clsSQL.RawConsulta($"select * from {Tabela}", snp, Nothing)
        Try
            ' ToList materializes the rows before the Finally closes the recordset.
            Dim lst = snp.AsEnumerable(Of T).ToList
            Return lst
        Finally
            snp.Close()
        End Try
    End Function

    Private Function FindRecord(rec As T, lst As IEnumerable(Of T)) As T
        For Each r In lst
            If IsKeysIguais(r, rec) Then Return r
        Next
        ' No match makes Atualiza emit an INSERT for this row.
        Return Nothing
    End Function

    Private Function IsKeysIguais(rec1 As T, rec2 As T) As Boolean
        For Each prop In props_keys
            If Not Object.Equals(prop.GetValue(rec1), prop.GetValue(rec2)) Then Return False
        Next
        Return True
    End Function

    Private Function IsOutrosDadosIguais(rec1 As T, rec2 As T) As Boolean
        For Each prop In props_others
            If Not Object.Equals(prop.GetValue(rec1), prop.GetValue(rec2)) Then Return False
        Next
        Return True
    End Function

    Private Function GetInsert(rec As T) As String
        Dim lstCols = New List(Of String)
        Dim lstVals = New List(Of Object)
        ' Every property is written, keys included.
        For Each prop In props
            lstCols.Add(prop.Name)
            lstVals.Add(prop.GetValue(rec))
        Next
        Return clsSQL.GerarScriptInsert(Tabela, lstCols.ToArray, lstVals.ToArray, Nothing)
    End Function

    Private Function GetColAndValueAsSQL(rec As T, col As PropertyInfo) As String
        Return $"{col.Name}={clsSQL.ObjectToSQL(col.GetValue(rec))}"
    End Function

    Private Function GetColAndValueAsSQLWhere(rec As T, col As PropertyInfo) As String
        Dim value = clsSQL.ObjectToSQL(col.GetValue(rec))
        ' NULL needs IS because "= NULL" never matches; a null key becomes "Col IS NULL".
        If value = "NULL" Then
            Return $"{col.Name} IS {clsSQL.ObjectToSQL(col.GetValue(rec))}"
        Else
            Return GetColAndValueAsSQL(rec, col)
        End If
    End Function

    Private Function GetUpdate(rec As T) As String
        Dim lst_cols = New List(Of String)
        Dim lst_where = New List(Of String)

        For Each prop In props_others
            lst_cols.Add(GetColAndValueAsSQL(rec, prop))
        Next

        For Each prop In props_keys
            lst_where.Add(GetColAndValueAsSQLWhere(rec, prop))
        Next

        ' For example: "update T set Nome='x' where Codigo=1".
        Return $"update {Tabela} set {String.Join(", ", lst_cols)} where {String.Join(" and ", lst_where)}"
    End Function

    Private Function GetDelete(rec As T) As String
        Dim lst_where = New List(Of String)
        For Each prop In props_keys
            lst_where.Add(GetColAndValueAsSQLWhere(rec, prop))
        Next

        Return $"delete from {Tabela} where {String.Join(" and ", lst_where)}"
    End Function

End Class
