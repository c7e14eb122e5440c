' Loads and saves one person's rows in a variable table whose name is VAR_TABELA followed by the
' registration type code. CarregarDados returns those rows in a container, filtered by CAMPO1 and
' optionally sorted by the key. GravarDados replaces the person's rows: it deletes them all, then
' inserts one row per record of parDados. Column names and value formats for each insert come from
' the field definitions in parCadVar.Campos. Both methods run against glbDatabaseEmpresaODBC.
Option Explicit

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Friend Class clsCadastroVariavelPessoa

    Function CarregarDados(ByVal parCadVar As Torravo.GP.clsCadastroVariavel, parcdPessoa As Integer) As SULibrary.clsContainer

        Dim strSQL As String
        Dim strChave As String
        Dim Cont As SULibrary.clsContainer

        strSQL = ""
        strChave = parCadVar.Chave

        Cont = New SULibrary.clsContainer

        If strChave <> "" Then
            ' Drops the last character of the key before it becomes the ORDER BY list; for a key
            ' of "CAMPO2,CAMPO3," the clause becomes order by CAMPO2,CAMPO3.
            strChave = Mid(strChave, 1, Len6(strChave) - 1)
        End If
        ' The table is chosen by appending the type code, so cdTpCadastro 5 reads VAR_TABELA5;
        ' CAMPO1 holds the person code.
        strSQL = "SELECT * FROM VAR_TABELA" & parCadVar.cdTpCadastro
        strSQL = strSQL & " WHERE CAMPO1 = " & parcdPessoa
        If strChave <> "" Then
            strSQL = strSQL & " order by " & strChave

        End If

        Cont.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        CarregarDados = Cont

    End Function

    ''' <summary>
    ''' Sets no return value; success is not reported to the caller.
    ''' </summary>
    Function GravarDados(ByVal parCadVar As clsCadastroVariavel, ByVal parcdPessoa As Double, parDados As SULibrary.clsContainer)

        Dim strSQL As String
        Dim strValoresCampos As String
        Dim strStringDados As String
        Dim strConsulta As String

        ' The delete runs before any insert, so the person's old rows are gone even when parDados
        ' is empty or every record is skipped.
        strSQL = "DELETE FROM VAR_TABELA" & parCadVar.cdTpCadastro & " WHERE CAMPO1 = " & parcdPessoa
        strValoresCampos = ""
        strConsulta = ""

        supExecutaSQL(strSQL, 512, glbDatabaseEmpresaODBC)

        ' The column list is built once from Campos; the value loop below walks Campos in the same
        ' order, so each value lines up with its column.
        strSQL = "INSERT INTO VAR_TABELA" & parCadVar.cdTpCadastro & " (campo1"
        parCadVar.Campos.MoveFirst()
        Do While Not parCadVar.Campos.EOF
            strSQL = strSQL & ", " & parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString
            parCadVar.Campos.MoveNext()
        Loop

        strSQL = strSQL & ") VALUES (" & parcdPessoa

        parDados.MoveFirst()
        Do While Not (parDados.EOF)
            strValoresCampos = ""
            strConsulta = ""
            parCadVar.Campos.MoveFirst()
            Do While Not parCadVar.Campos.EOF
                ' strConsulta gathers the raw field text only to detect a record whose fields are
                ' all blank.
                strConsulta = strConsulta & parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString
                Select Case (parCadVar.Campos.FieldByName("tpCampo").AsString)
                    Case "A"
                        ' Type A is written as a double-quoted string after supDuplicaAspas is
                        ' applied to the value.
                        strValoresCampos = strValoresCampos & ", """ & supDuplicaAspas(parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString) & """"
                    Case "D"
                        If parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString = "" Then
                            strValoresCampos = strValoresCampos & ", null"
                        Else
                            ' Type D becomes an Access-style literal such as #03/15/2020#; an
                            ' empty date becomes null.
                            strValoresCampos = strValoresCampos & ", #" & Format6(parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsDate, "mm/dd/yyyy", 0, 0) & "# "
                        End If
                    Case Else
                        If parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString = "" Then
                            strValoresCampos = strValoresCampos & ", null"
                        Else
                            ' Any other type is treated as a number in American format; empty
                            ' becomes null.
                            strValoresCampos = strValoresCampos & ", " & supConverteNumeroFormatoAmericano(parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).Value)
                        End If
                End Select
                parCadVar.Campos.MoveNext()
            Loop
            ' A record whose values are all blank or spaces is not inserted.
            If Trim(strConsulta) <> "" Then
                strValoresCampos = strValoresCampos & ") "
                strStringDados = strSQL & strValoresCampos
                supExecutaSQL(strStringDados, 0, glbDatabaseEmpresaODBC)
            End If

            parDados.MoveNext()
        Loop

    End Function

End Class
