' Moves an employee's registration number (matrícula), and optionally a contract sequence, to a
' new number across the whole company database. txtCdMatricula_Leave or the lookup buttons fill
' the origin, and EhMatriculaUnicoFuncionario sets EhMatriculaUnicoFunc, which decides whether
' contract fields take part. The destination gets its check digit from RetornaDigito, using the
' weights and module that Form_Load loads through LeituraInstalacaoGeral. Executa then runs one
' transaction: it copies the Funcionario row under the new key, repoints every user table with a
' Matricula column, deletes the old row and logs the change. The glb* globals carry parameters
' into the shared lookup screen supConsultaTabela and carry its answers back.
Option Explicit On

Imports System.Linq
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrMatriculaDePara
    Inherits SUControlador

    ''' <summary>
    ''' Hands the form to SUControlador so the control fields below refer to that form's controls.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
#Region "Variáveis"

    ''' <summary>
    ''' A value of 10 selects module 10 in RetornaDigito and SequenciaLivre, and any other value
    ''' selects module 11. It stays 0 if the InstalacaoGeral read fails, and that case also falls to
    ''' module 11.
    ''' </summary>
    Dim locInModuloCalculoDigito As Integer
    ''' <summary>
    ''' Weights passed unchanged to the module 10 and module 11 digit routines. It stays empty until
    ''' LeituraInstalacaoGeral finds an InstalacaoGeral row.
    ''' </summary>
    Dim locPesos As String = ""
    ''' <summary>
    ''' Remainder rule from InstalacaoGeral, passed unchanged to the digit routines.
    ''' </summary>
    Dim locInDVResto As Short

#End Region

    ''' <summary>
    ''' True when the people owning the origin matrícula form exactly one (person, matrícula) group.
    ''' It selects the update path without a contract in Executa and decides which contract fields
    ''' the Leave handlers enable or clear.
    ''' </summary>
    Private EhMatriculaUnicoFunc As Boolean

#Region "Funções-Procedimentos-Menus Modulo Via Importação"

    ''' <summary>
    ''' Treats the last character of the field as the informed digit and the rest as the base
    ''' number. For "12345", the informed digit is 5 and RetornaDigito(1234) is compared with it.
    ''' With parCalculaDigito the field is always rewritten as base plus computed digit. Otherwise
    ''' the user is asked before rewriting on a mismatch. The return value reflects the comparison
    ''' made before any rewrite, so Executa stops once after correcting the field.
    ''' </summary>
    Public Function funVerificaDigito(ByVal parcdMatricula As ISUMask, _
                                      ByVal parCalculaDigito As Boolean) As Boolean

        Dim locDigitoInformado As Short
        Dim locDigitoCalculado As Short
        Dim locCdMatricula As Integer

        ' A single character is taken as the whole base number with informed digit 0.
        If Len6(parcdMatricula.Text) = 1 Then
            '---Não preenchido
            locDigitoInformado = 0
            locCdMatricula = parcdMatricula.Text
        Else
            ' Val turns a non-digit last character into 0, so such a digit is compared as 0.
            locDigitoInformado = Val(Mid(parcdMatricula.Text, Len6(parcdMatricula.Text), 1))
            locCdMatricula = Val(Mid(parcdMatricula.Text, 1, Len6(parcdMatricula.Text) - 1))
        End If

        locDigitoCalculado = RetornaDigito(locCdMatricula)
        ' The result is fixed here, before either branch below may overwrite the field text.
        funVerificaDigito = (locDigitoCalculado = locDigitoInformado)
        '     (Chamada para calcular o código ou msg de DI inválido e opção de cálculo do mesmo)
        If parCalculaDigito = True Then
            ' Rebuilds the text from the numeric base, so leading zeros typed by the user are
            ' dropped.
            parcdMatricula.Text = CStr(locCdMatricula) & CStr(locDigitoCalculado)
        Else
            If locDigitoCalculado <> locDigitoInformado Then
                ' The rewrite happens only when the answer is vbYes. Otherwise the field keeps the
                ' wrong digit and the function still returns False.
                If supFMsgBox(String.Format("Dígito verificador ({0}), da matrícula ({1}) é inválido. Deseja calcular?", locDigitoInformado,
                    locCdMatricula), 36, 0) = vbYes Then
                    parcdMatricula.Text = String.Format("{0}{1}", locCdMatricula, locDigitoCalculado)
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Collects free matrícula base numbers into a temporary table, shows them in the lookup and
    ''' writes the chosen one, with its digit, into parmskCdMatricula. Only Funcionario numbers
    ''' shorter than 8 characters are scanned, in cdMatricula order. The last character of each
    ''' number is removed as the check digit before comparing. When locMatriculaDuplicada is True,
    ''' up to ten gaps are listed without asking. Otherwise the user chooses between the first ten
    ''' gaps and only the first gap.
    ''' </summary>
    Private Sub SequenciaLivre(ByVal locMatriculaDuplicada As Boolean, ByVal parmskCdMatricula As ISUMask)
        'Parametros mudados para permitir função genérica
        'Monta uma SQL contendo as menores sequências livres
        Dim snp As DAORecordset
        Dim locCdMatricula As Integer
        Dim locNomeTabela As String
        ' Counts the gaps inserted so far, and the walk stops when it reaches 10.
        Dim locPrimeirosCem As Short

        Dim locPrimeirosDez As Boolean

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If locMatriculaDuplicada Then
            locPrimeirosDez = True
        Else
            ' Answering no leaves locPrimeirosDez False, and then the walk stops at the first gap
            ' found.
            locPrimeirosDez = supFMsgBox("Primeiros 10 Números Vagos", 36, 0) = vbYes
        End If


        DoEvents6()
        'cria uma tabela temporária
        If Not supCreateRecordset("select cdMatricula from Funcionario where" &
                              " len(cdmatricula) < 8 order by cdMatricula", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snp) Then

            Exit Sub
        Else
            If snp.EOF Then
                supSMsgBox("Nenhuma matrícula encontrada!", vbExclamation)
                snp.Close()
                Exit Sub
            Else
                ' Moves to the last, highest row so the largest base number can be read. The walk
                ' later returns with MoveFirst.
                snp.MoveLast(0)
                locNomeTabela = GeraNomeTabelaTemporaria("", "")

                ' Comparing the negated result with 0 makes this block run when the statement
                ' succeeded. The same pattern appears on the INSERT and DROP calls below.
                If (Not supCreateRecordset(String.Format("CREATE TABLE [{0}] (cdMatricula integer, " &
                                                    "descricao varchar(20))", locNomeTabela),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                    ' Largest base plus one is always offered. For a last row "1045" the base is
                    ' 104, so 105 is inserted as the highest free number.
                    locCdMatricula = CInt(Mid(CStr(snp!cdMatricula.Value), 1, Len6(CStr(snp!cdMatricula.Value)) - 1)) + 1

                    ' Insere o maior valor vago possível
                    If (Not supCreateRecordset(String.Format("INSERT INTO {0} (cdMatricula,descricao)" &
                                                        " VALUES ({1}, 'Maior Número Vago')", locNomeTabela, locCdMatricula),
                                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                        TipoRecordset.dbOpenSnapshot,
                                                        glbPlataforma)) = 0 Then

                        ' Assigning Nothing to an Integer gives 0, which is the candidate only
                        ' when the recordset is empty.
                        locCdMatricula = Nothing
                        If snp.RecordCount > 0 Then
                            snp.MoveFirst()
                            locCdMatricula = CInt(Mid(CStr(snp!cdMatricula.Value), 1, Len6(CStr(snp!cdMatricula.Value)) - 1))
                        End If
                        ' A candidate counter walks alongside the sorted rows. With bases 100, 101
                        ' and 104, candidates 100 and 101 match and advance the row. Then 102 and
                        ' 103 are below 104, so each is a gap. Candidate 104 matches, and the rows
                        ' end.
                        While snp.EOF = False
                            ' A candidate not below the row's base means that number is taken, so
                            ' only the row advances. The candidate still increments at the end of
                            ' the loop.
                            If locCdMatricula >= CInt(Mid(CStr(snp!cdMatricula.Value), 1, Len6(CStr(snp!cdMatricula.Value)) - 1)) Then
                                snp.MoveNext()
                            Else

                                '---Verifica se o número vago realmente o é!
                                If (Not supCreateRecordset(String.Format("Select cdMatricula from MatriculaInclusao " &
                                                                    "where cdMatricula = {0}", locCdMatricula), 0, glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
                                    ' A gap counts as free only if MatriculaInclusao has no row
                                    ' for it. The result is read through glbSnapShot.
                                    If glbSnapShot.EOF Then
                                        If Not supCreateRecordset(String.Format("insert into {0} (cdMatricula,descricao) values" &
                                            " ({1}, 'Número Vago')", locNomeTabela, locCdMatricula), 0, glbDataBaseEmpresa,
                                                              glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                                            Exit Sub
                                        End If

                                        If locPrimeirosDez = False Then
                                            glbSnapShot.Close()
                                            Exit While
                                        End If

                                        locPrimeirosCem = locPrimeirosCem + 1
                                    End If
                                    glbSnapShot.Close()
                                Else
                                    Exit Sub
                                End If

                                If locPrimeirosCem = 10 Then
                                    Exit While
                                End If
                            End If

                            ' Advances the candidate after both a match and a gap. After a gap the
                            ' same row stays current for the next comparison.
                            locCdMatricula = locCdMatricula + 1
                        End While

                        '---Define as variáveis necessárias para efetuar consulta sobre a tabela temporária criada
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                        glbTituloConsulta = "Matrículas Vagas"
                        glbNomeTabela = locNomeTabela
                        glbCampo = "@[cdMatricula] [descricao]"
                        glbNomeColunas = "[Número][Vago]"
                        glbTamanhoColunas = "10 20"
                        glbRetorno = "cdMatricula"
                        glbSQL = ""

                        supConsultaTabela("", Nothing)

                        'glbItemselect muda de valor conforme retornos do sequência, situação ou paridade!
                        If glbItemSelect <> "" Then
                            ' The chosen number is a base without a digit, and the digit is
                            ' appended below.
                            parmskCdMatricula.Text = glbItemSelect
                            'Calcula o dígito e exibe o valor no campo
                            If Val(parmskCdMatricula.Text) <> 0 Then
                                Dim locDigito As Short

                                ' Same choice of digit rule as RetornaDigito. One nrInscricao
                                ' value uses module 11 over the last five characters, and
                                ' otherwise the configured module applies.
                                If BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nrInscricao", "") = "76002641000147" Then
                                    locDigito = supCalculaDigitoModulo11(Right(CStr(parmskCdMatricula.Text), 5), False)

                                ElseIf locInModuloCalculoDigito = 10 Then
                                    locDigito = CalculaDigitoModulo10(parmskCdMatricula.Text, locPesos, locInDVResto, 0)

                                Else
                                    '---Default: módulo 11
                                    locDigito = CalculaDigitoModulo11(parmskCdMatricula.Text, locPesos, locInDVResto, 0)

                                End If
                                ' Val removes any formatting from the base before the computed
                                ' digit is appended. For base 102 and digit 7 the field becomes
                                ' "1027".
                                parmskCdMatricula.Text = CStr(Val(parmskCdMatricula.Text)) & CStr(Val(locDigito))
                            End If
                        End If


                        '---Exclui a tabela temporária
                        If (Not supCreateRecordset(String.Format("DROP TABLE {0}", locNomeTabela), 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                        End If
                    End If

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lets only an optionally negative run of digits, possibly with surrounding spaces, be placed
    ''' into SQL text. " -12 " passes unchanged, "12a" throws ArgumentException, and null or empty
    ''' is returned as is. Every query in this file that uses field text goes through it.
    ''' </summary>
    Private Function NumeroSQL(ByVal valor As String) As String
        If String.IsNullOrEmpty(valor) OrElse System.Text.RegularExpressions.Regex.IsMatch(valor, "^\s*-?\d+\s*$") Then
            Return valor
        End If
        Throw New ArgumentException(String.Format("Valor numérico inválido: {0}", valor))
    End Function

    ''' <summary>
    ''' Looks for the number in Funcionario, filtered by sqContrato only when a nonzero contract is
    ''' given. If the query itself fails, the function returns True. The origin check in Executa
    ''' then passes, while the destination checks treat the number as taken. When no row exists and
    ''' parMostraMsg is set, the user is told and focus returns to the field.
    ''' </summary>
    Private Function MatriculaExiste(ByVal parcdMatricula As ISUMask, _
                                     ByVal parMostraMsg As Boolean, Optional ByVal parsqContrato As Short = 0) As Boolean

        Dim snp As DAORecordset
        Dim sql As String

        ' Non-numeric text makes NumeroSQL throw before any query runs, and the calling handler's
        ' Catch reports it.
        sql = String.Format("SELECT TOP 1 cdMatricula, cdPessoa FROM Funcionario WHERE cdMatricula = {0}", NumeroSQL(parcdMatricula.Text))

        If parsqContrato <> 0 Then
            sql = sql & String.Format(" AND sqContrato = {0}", parsqContrato)
        End If
        If Not supCreateRecordset(
                sql,
                0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset,
                glbPlataforma,
                snp) Then

            Return True
        Else
            ' Any row at all counts as existing, and the recordset is closed before the message is
            ' shown.
            MatriculaExiste = (snp.EOF = False)
            snp.Close()
            If MatriculaExiste = False AndAlso parMostraMsg Then

                supSMsgBox(String.Format("Matrícula {0} não está cadastrada!", parcdMatricula.Text), vbExclamation)
                supVoltaCampo(parcdMatricula)
            End If

        End If

    End Function

    'RetornaDigito: Esta função retorna o digito da matrícula
    '------ pelas regras de cálculo padrão (DAC módulo 11 usando pesos)
    '------ ou pelo módulo 11 de 5 caracteres
    Private Function RetornaDigito(ByVal parcdMatricula As Integer) As Short


        ' BuscaDescricao is queried on every call, so the company rule is re-read each time a
        ' digit is computed.
        If BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nrInscricao", "") = "76002641000147" Then
            '---Para esta empresa, devem ser validados somente os 5 últimos dígitos,
            '--- além do DV, do campo de matrícula.
            RetornaDigito = supCalculaDigitoModulo11(Right(parcdMatricula, 5), False)
        ElseIf locInModuloCalculoDigito = 10 Then
            RetornaDigito = CalculaDigitoModulo10(parcdMatricula, locPesos, locInDVResto, 0)
        Else
            RetornaDigito = CalculaDigitoModulo11(parcdMatricula, locPesos, locInDVResto, 0)
        End If

    End Function

    ''' <summary>
    ''' Reads the SQL Server catalog (syscolumns joined to sysobjects with xtype 'U') for user-table
    ''' columns whose name contains Matricula. It derives each column's paired contract column by
    ''' swapping a Cd or Nr prefix for Sq and Matricula for Contrato, so CdMatricula pairs with
    ''' SqContrato and NrMatriculaAnterior with SqContratoAnterior. Funcionario, GPSAnalitica,
    ''' tables whose names contain the work or temporary patterns, and CD_MATRICULA_ESOCIAL are
    ''' excluded. A table is kept only when the derived column really exists, compared
    ''' case-insensitively. The open recordset is returned, and a failure throws.
    ''' </summary>
    Function GetTabelasComContratoSQL() As DAORecordset
        Dim snpTabelas As DAORecordset
        Dim sql As String
        sql = "SELECT tabelas.NAME Tabela" & vbCrLf &
            vbTab & ", campos.NAME CampoMatricula" & vbCrLf &
            vbTab & ", CAST(CASE SUBSTRING(campos.NAME, 1, 2)" & vbCrLf &
            vbTab & vbTab & vbTab & "WHEN 'Cd'" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "THEN REPLACE(STUFF(campos.NAME, 1, 2, 'Sq'), 'Matricula', 'Contrato')" & vbCrLf &
            vbTab & vbTab & vbTab & "WHEN 'Nr'" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "THEN REPLACE(STUFF(campos.NAME, 1, 2, 'Sq'), 'Matricula', 'Contrato')" & vbCrLf &
            vbTab & vbTab & vbTab & "END AS VARCHAR(100)) AS CampoContrato" & vbCrLf &
            "FROM syscolumns campos" & vbCrLf &
            "INNER JOIN sysobjects tabelas ON tabelas.id = campos.id" & vbCrLf &
            vbTab & "AND tabelas.xtype = 'U'" & vbCrLf &
            "WHERE NOT (" & vbCrLf &
            vbTab & vbTab & "TABELAS.NAME IN ('FUNCIONARIO', 'GPSAnalitica')" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%work%'" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%wrk%'" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%wk%' " & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%w0%'" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%tmp%'" & vbCrLf &
            vbTab & vbTab & ")" & vbCrLf &
            vbTab & "AND campos.Name LIKE '%Matricula%'" & vbCrLf &
            "    AND NOT campos.Name = 'CD_MATRICULA_ESOCIAL'" & vbCrLf &
            vbTab & "AND EXISTS (" & vbCrLf &
            vbTab & vbTab & "SELECT 1" & vbCrLf &
            vbTab & vbTab & "FROM syscolumns camp" & vbCrLf &
            vbTab & vbTab & "INNER JOIN sysobjects tab ON tab.id = camp.id" & vbCrLf &
            vbTab & vbTab & vbTab & "AND tab.xtype = 'U'" & vbCrLf &
            vbTab & vbTab & "WHERE tab.NAME = tabelas.NAME" & vbCrLf &
            vbTab & vbTab & vbTab & "AND UPPER(camp.NAME) = UPPER((" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "CASE SUBSTRING(campos.NAME, 1, 2)" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN 'Cd'" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "THEN REPLACE(STUFF(campos.NAME, 1, 2, 'Sq'), 'Matricula', 'Contrato')" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN 'Nr'" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "THEN REPLACE(STUFF(campos.NAME, 1, 2, 'Sq'), 'Matricula', 'Contrato')" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "END" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "))" & vbCrLf &
            vbTab & vbTab & ")" & vbCrLf &
            "ORDER BY tabelas.NAME"

        ' The options value 512 differs from most calls in this file and is passed as is.
        If Not supCreateRecordset(
                sql,
                512,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset,
                glbPlataforma,
                snpTabelas
            ) Then

            Throw New Exception("Erro ao obter lista de tabelas 'com contrato'")
        End If

        Return snpTabelas

    End Function

    ''' <summary>
    ''' Lists user-table columns named like Matricula with a CD or NR prefix, in any case, with no
    ''' paired contract column required. It excludes the same tables as GetTabelasComContratoSQL
    ''' plus FUPRINSTALACAO. A failed query throws so Executa can roll back.
    ''' </summary>
    Function GetTabelasSemContratoSQL() As DAORecordset
        Dim snpTabelas As DAORecordset
        Dim sql As String
        sql = "SELECT tabelas.NAME Tabela" & vbCrLf &
            vbTab & ", campos.NAME CampoMatricula" & vbCrLf &
            "FROM syscolumns campos" & vbCrLf &
            "INNER JOIN sysobjects tabelas ON tabelas.id = campos.id" & vbCrLf &
            vbTab & "AND tabelas.xtype = 'U'" & vbCrLf &
            "WHERE campos.NAME LIKE '%Matricula%'" & vbCrLf &
            "    AND NOT campos.Name = 'CD_MATRICULA_ESOCIAL'" & vbCrLf &
            vbTab & "AND NOT (" & vbCrLf &
            vbTab & vbTab & "TABELAS.NAME IN (" & vbCrLf &
            vbTab & vbTab & vbTab & "'FUNCIONARIO'" & vbCrLf &
            vbTab & vbTab & vbTab & ", 'FUPRINSTALACAO'" & vbCrLf &
            vbTab & vbTab & vbTab & ", 'GPSAnalitica'" & vbCrLf &
            vbTab & vbTab & vbTab & ")" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%work%'" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%wrk%'" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%wk%'" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%w0%'" & vbCrLf &
            vbTab & vbTab & "OR tabelas.NAME LIKE '%tmp%'" & vbCrLf &
            vbTab & vbTab & ")" & vbCrLf &
            vbTab & "AND UPPER(SUBSTRING(campos.NAME, 1, 2)) IN (" & vbCrLf &
            vbTab & vbTab & "'CD'" & vbCrLf &
            vbTab & vbTab & ", 'NR'" & vbCrLf &
            vbTab & vbTab & ")" & vbCrLf &
            "ORDER BY tabelas.NAME"
        If Not supCreateRecordset(
                sql,
                0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset,
                glbPlataforma,
                snpTabelas
            ) Then

            Throw New Exception("Erro ao obter lista de tabelas 'sem contrato'")
        End If

        Return snpTabelas

    End Function

    ''' <summary>
    ''' Updates matrícula and contract together in every table from GetTabelasComContratoSQL. The
    ''' statement is formatted twice. First the doubled braces survive as {0} {1} {2} while the
    ''' values are filled, giving for example "UPDATE {0} SET {1} = 5001, {2} = 2 WHERE {1} = 4001
    ''' AND {2} = 1". Then each table fills in its name, matrícula column and contract column. The
    ''' values come from the form controls, and the parameters appear only in the error text.
    ''' </summary>
    Private Sub ExecutaAlteracaoComContrato(ByVal origemMatricula As String,
                                                 ByVal origemContrato As String,
                                                 ByVal destinoMatricula As String,
                                                 ByVal destinoContrato As String)


        Dim sql As String = String.Format("UPDATE {{0}} SET {{1}} = {0}, {{2}} = {1} " & vbCrLf &
                                          "WHERE {{1}} = {2} AND {{2}} = {3}",
                                          NumeroSQL(mskCdMatriculaDestino.Text),
                                          NumeroSQL(mskSqContratoDestino.Text),
                                          NumeroSQL(txtCdMatricula.Text),
                                          NumeroSQL(mskSqContratoOrigem.Text))

        Dim snpTabelas As DAORecordset = GetTabelasComContratoSQL()
        While snpTabelas.EOF <> True
            If Not supCreateRecordset(
                String.Format(sql, snpTabelas!Tabela.Value, snpTabelas!CampoMatricula.Value, snpTabelas!CampoContrato.Value),
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma) Then
                ' Throwing ends the loop, and Executa's Catch rolls back every table already
                ' updated.
                Throw New Exception(
                       String.Format(
                       "Erro ao alterar tabela {0}" & vbNewLine &
                       "DE: matrícula {1} contrato {2}" & vbNewLine &
                       "PARA: {3} contrato {4}",
                       snpTabelas!Tabela.Value,
                       origemMatricula,
                       origemContrato,
                       destinoMatricula,
                       destinoContrato
                       )
                )
            End If
            snpTabelas.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Same two-stage format as the contract version, but with matrícula only. For destination 5001
    ''' and origin 4001 the template is "UPDATE {0} SET {1} = 5001 WHERE {1} = 4001", applied to
    ''' each table from GetTabelasSemContratoSQL.
    ''' </summary>
    Private Sub ExecutaAlteracaoSemContrato(ByVal origemMatricula As Object, ByVal destinoMatricula As Object)

        Dim sql As String = String.Format("UPDATE {{0}} SET {{1}} = {0} WHERE {{1}} = {1}",
                                          NumeroSQL(mskCdMatriculaDestino.Text),
                                          NumeroSQL(txtCdMatricula.Text))
        Dim snpTabelas As DAORecordset = GetTabelasSemContratoSQL()
        While snpTabelas.EOF <> True
            If Not supCreateRecordset(
                String.Format(sql, snpTabelas!Tabela.Value, snpTabelas!CampoMatricula.Value),
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma) Then
                Throw New Exception(
                    String.Format(
                     "Erro ao alterar tabela {0}" & vbNewLine &
                     "DE: matrícula {1} " & vbNewLine &
                     "PARA: matrícula {2}",
                     snpTabelas!Tabela.Value,
                     origemMatricula,
                     destinoMatricula
                     )
                )
            End If
            snpTabelas.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Validates the origin, checks that the destination is free and that its digit is correct, and
    ''' asks for confirmation. Only then does it open a transaction. Inside it, the order is: copy
    ''' the Funcionario row under the new key, repoint the dependent tables, delete the old row,
    ''' write the logs. This order means no updated row ever refers to a number missing from
    ''' Funcionario. Any exception rolls back everything.
    ''' </summary>
    Private Sub Executa()
        If Not supCampoPreenchido(txtCdMatricula) Then

            Exit Sub
        End If

        If MatriculaExiste(txtCdMatricula, True) = False Then
            Exit Sub
        End If

        'Verificar se o código de matrícula de destino já existe
        If MatriculaExiste(mskCdMatriculaDestino, False, Val(mskSqContratoDestino.Text)) Then
            supSMsgBox("O código da matrícula de destino já está cadastrado!", 48)
            supVoltaCampo(mskCdMatriculaDestino)
            Exit Sub
        End If

        ' The field is rewritten with the computed digit on a mismatch. The run still stops here,
        ' and the user must press Processa again.
        If Not funVerificaDigito(mskCdMatriculaDestino, True) Then
            Exit Sub
        End If


        If supFMsgBox("Confirma execução do programa?", 36, 0) <> vbYes Then
            Exit Sub
        End If

        'Insere painel de aviso
        If supAmbienteDesktop() Then CType(pnlAviso, VB6Label).Visible = True

        ' Every statement up to supCommitTrans belongs to this transaction, including the log
        ' writes.
        supBeginTrans()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Dim sDS As String
            'recuperar dados antigos
            Dim origemMatricula As String = txtCdMatricula.Text
            Dim origemContrato As String = mskSqContratoOrigem.Text
            'recuperar dados novos
            Dim destinoMatricula As String = mskCdMatriculaDestino.Text
            Dim destinoContrato As String = mskSqContratoDestino.Text

            InsereMatricula(origemMatricula, origemContrato, destinoMatricula, destinoContrato)

            ' The same flag chosen at origin entry picks between the update paths and, below,
            ' between the two log formats.
            If EhMatriculaUnicoFunc Then
                ExecutaAlteracaoSemContrato(origemMatricula, destinoMatricula)
            Else
                ExecutaAlteracaoComContrato(origemMatricula, origemContrato, destinoMatricula, destinoContrato)
            End If

            DeleteMatricula(origemMatricula, origemContrato, destinoMatricula, destinoContrato)

            'Preparar log
            'Log do campo Matricula
            GravaLogCadastroAtualizacao(3, "ALT", 1, origemMatricula, "cdMatricula", String.Format("Matr.={0}", origemMatricula), destinoMatricula)

            If EhMatriculaUnicoFunc Then
                sDS = "ALT -Alteração do Campo CdMatricula :" & destinoMatricula
            Else
                'Log do campo SeqContrato
                GravaLogCadastroAtualizacao(3, "ALT", 1, origemContrato, "SeqContrato", String.Format("Contrato={0}", origemContrato), destinoContrato)
                sDS = String.Format("ALT -Alteração do Campo CdMatricula :{0} Campo Contrato :{1}", destinoMatricula, destinoContrato)
            End If

            ' A failed summary log is turned into an exception so the whole change is rolled back,
            ' not committed without a log.
            If supLogAtualizacao(sbbButtonBar.Menu, sDS) = False Then
                Throw New Exception("Erro ao registrar alterações no log.")
            End If

            supCommitTrans()
            Screen6.MousePointer = MousePointerConstants.vbDefault

            supSMsgBox("Processo concluído!", vbExclamation)

        Catch ex As Exception
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supRollback()
            supSMsgBox(Err.Description & vbNewLine & "A operação de/para não será executada.", vbExclamation)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens the shared lookup over Funcionario for matrículas longer than 7 characters, the range
    ''' SequenciaLivre ignores. The first returned value fills the origin field. glbPlataforma 1
    ''' connects by database name, and any other value uses the ODBC connect string.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try
            Me.CmdBotaoConsultaEspecifica.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            'Define parâmetros para a função de consulta

            glbTituloConsulta = "Matrículas inválidas"
            glbNomeTabela = "Funcionario"

            glbCampo = "@[CdMatricula] @[sqContrato] @[NmFuncionario]"
            glbNomeColunas = "[Matrícula] [Cont.] [Nome]"
            glbTamanhoColunas = "12 5 30"
            glbRetorno = "CdMatricula SqContrato CdPessoa"
            glbSQL = "SELECT f.CDMATRICULA , f.SQCONTRATO , p.cdPessoa, p.Nmfuncionario FROM FUNCIONARIO f "
            glbSQL = glbSQL & " left join PESSOA p on p.CdPessoa = f.CdPessoa"
            ' Len(cdMatricula) > 7 selects only the long numbers, the complement of
            ' SequenciaLivre's "< 8" filter.
            glbSQL = glbSQL & " Where Len(cdMatricula) > 7"

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' supRetiraRetorno takes the first of the values listed in glbRetorno.
                txtCdMatricula.Text = supRetiraRetorno()
            End If

            Me.CmdBotaoConsultaEspecifica.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles both destination inputs together. The Leave handlers lock them once a destination
    ''' has been accepted.
    ''' </summary>
    Private Sub EnableDestino(ByVal parEnable As Boolean)
        mskCdMatriculaDestino.Enabled = parEnable
        mskSqContratoDestino.Enabled = parEnable
    End Sub

    Protected Sub Form_Initialize_VB6()

        Try
            ' Puts the cursor on the origin matrícula when the form starts.
            supVoltaCampo(txtCdMatricula)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdMatriculaDestino_ButtonClick()

        Try
            ' Passing False makes SequenciaLivre ask whether to list ten gaps or only the first.
            Call SequenciaLivre(False, mskCdMatriculaDestino)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the destination digit, then enables Processa and locks the destination when the
    ''' inputs are complete. For a single-matrícula person the origin and destination suffice.
    ''' Otherwise this path enables only when both contract fields are empty, and
    ''' mskSqContratoDestino_Leave handles the case with contracts. Single-matrícula destinations
    ''' are also checked for an existing row.
    ''' </summary>
    Public Sub mskCdMatriculaDestino_Leave()

        Try

            ' Leaving toward the special lookup button skips validation so that lookup can run.
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            If supValidaCampo(mskCdMatriculaDestino) = False Then Exit Sub

            If supCampoPreenchido(mskCdMatriculaDestino) = False Then Exit Sub


            ' Passing True overwrites the field with base plus computed digit, with no prompt.
            funVerificaDigito(mskCdMatriculaDestino, True)

            If EhMatriculaUnicoFunc And txtCdMatricula.Text <> "" And mskCdMatriculaDestino.Text <> "" Then
                sbbButtonBar.Buttons("Processa").Enabled = True
                EnableDestino(False)
            ElseIf Not EhMatriculaUnicoFunc And txtCdMatricula.Text <> "" And mskCdMatriculaDestino.Text <> "" And
                mskSqContratoDestino.Text = "" And mskSqContratoOrigem.Text = "" Then
                sbbButtonBar.Buttons("Processa").Enabled = True
                EnableDestino(False)
            Else
                sbbButtonBar.Buttons("Processa").Enabled = False

            End If

            If EhMatriculaUnicoFunc Then
                ' No contract filter is passed here, so any Funcionario row with the destination
                ' number blocks it.
                If MatriculaExiste(mskCdMatriculaDestino, False) Then
                    supSMsgBox("O código da matrícula de destino já está cadastrado!", vbExclamation)

                    If mskCdMatriculaDestino.Enabled Then
                        ' Focus goes back only while the field is still enabled, since a
                        ' successful check above may already have locked it.
                        supVoltaCampo(mskCdMatriculaDestino)
                    End If
                    sbbButtonBar.Buttons("Processa").Enabled = False
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds every person owning the given matrícula and groups their Funcionario rows by person
    ''' and matrícula. One group sets EhMatriculaUnicoFunc True, even when that group holds several
    ''' contracts. A second matrícula for the same person, or a second person, gives more groups and
    ''' sets it False. A failed query throws.
    ''' </summary>
    Public Sub EhMatriculaUnicoFuncionario(ByVal matricula As String)
        Dim snp As DAORecordset
        Dim sql As String = String.Format("SELECT CDPESSOA, CDMATRICULA FROM FUNCIONARIO" & vbCrLf &
                                          "WHERE CDPESSOA IN (SELECT CDPESSOA FROM FUNCIONARIO WHERE CDMATRICULA = {0})" & vbCrLf &
                                          "GROUP BY CDPESSOA, CDMATRICULA", NumeroSQL(matricula))

        If Not supCreateRecordset(
            sql,
                 0,
                 glbDataBaseEmpresa,
                 glbDatabaseEmpresaODBC,
                 TipoRecordset.dbOpenDynaset,
                 glbPlataforma,
                 snp) Then
            Throw New Exception("Erro ao definir se existem ou não contratos")
        End If
        EhMatriculaUnicoFunc = (snp.RecordCount = 1)
    End Sub

    ''' <summary>
    ''' TOP 2 is enough to tell one row from several, so RecordCount can only be 0, 1 or 2 here. The
    ''' result is True only for exactly one row, or when the query fails.
    ''' </summary>
    Public Function EhUnicoRegistro(ByVal matricula As String) As Boolean
        Dim snpRegistros As DAORecordset


        If Not supCreateRecordset(
                        String.Format("SELECT TOP 2 cdMatricula FROM FUNCIONARIO WHERE CDMATRICULA = {0}", NumeroSQL(matricula)),
                 0,
                 glbDataBaseEmpresa,
                 glbDatabaseEmpresaODBC,
                 TipoRecordset.dbOpenDynaset,
                 glbPlataforma,
                 snpRegistros) Then

            Return True
        Else
            Return snpRegistros.RecordCount = 1
        End If

    End Function


    ''' <summary>
    ''' Returns False for an empty matrícula or contract, or when the query fails. Otherwise it
    ''' returns True when a row with that exact pair exists.
    ''' </summary>
    Private Function EhSeqContratoValido(ByVal matricula As String, ByVal SeqContrato As String) As Boolean
        Dim snpContrato As DAORecordset

        If SeqContrato = "" OrElse matricula = "" Then Return False

        If Not supCreateRecordset(
                            String.Format("Select 1 From Funcionario Where cdMatricula = {0} AND SqContrato = {1}", NumeroSQL(matricula), NumeroSQL(SeqContrato)),
                 0,
                 glbDataBaseEmpresa,
                 glbDatabaseEmpresaODBC,
                 TipoRecordset.dbOpenDynaset,
                 glbPlataforma,
                 snpContrato) Then

            EhSeqContratoValido = False
        Else
            EhSeqContratoValido = (snpContrato.EOF = False)
        End If

    End Function

    ''' <summary>
    ''' Checks the destination number together with the destination contract. It enables Processa
    ''' only when all four fields are filled. The destination inputs are locked after the check
    ''' passes, whether or not Processa was enabled.
    ''' </summary>
    Public Sub mskSqContratoDestino_Leave()

        Try

            If supValidaCampo(mskSqContratoDestino) = False Then Exit Sub

            If supCampoPreenchido(mskSqContratoDestino) = False Then Exit Sub


            'Verificar se o código de matrícula de destino já existe
            If MatriculaExiste(mskCdMatriculaDestino, False, Val(mskSqContratoDestino.Text)) Then
                supSMsgBox("O código da matrícula de destino já está cadastrado!", vbExclamation)

                ' Focus is restored only if the field is still enabled, and Processa stays
                ' disabled.
                If mskSqContratoDestino.Enabled Then supVoltaCampo(mskSqContratoDestino)

                sbbButtonBar.Buttons("Processa").Enabled = False
                Exit Sub
            Else
                If txtCdMatricula.Text <> "" And mskCdMatriculaDestino.Text <> "" And mskSqContratoOrigem.Text <> "" And
                    mskSqContratoDestino.Text <> "" Then
                    sbbButtonBar.Buttons("Processa").Enabled = True
                Else
                    sbbButtonBar.Buttons("Processa").Enabled = False

                End If
            End If
            EnableDestino(False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the origin contract against glbCdMatricula, which txtCdMatricula_Leave sets. On
    ''' success it shows the employee name and opens the destination contract. With no contract and
    ''' several matrículas, the destination contract is disabled and cleared. The origin fields are
    ''' locked at the end of the success path.
    ''' </summary>
    Public Sub mskSqContratoOrigem_Leave()
        Dim SeqContrato As String = ""

        Try

            mskSqContratoOrigem.Description = ""

            If mskSqContratoOrigem.Text <> "" And EhSeqContratoValido(glbCdMatricula, mskSqContratoOrigem.Text) = False Then
                ' The caption minus its last character forms the field name in the message, so a
                ' caption like "Contrato:" prints as "Contrato".
                supSMsgBox("O código do campo (" & Mid(mskSqContratoOrigem.Caption, 1, Len6(mskSqContratoOrigem.Caption) - 1) & ") não está cadastrado!",
                           vbExclamation)
                supVoltaCampo(mskSqContratoOrigem)
            Else
                If mskSqContratoOrigem.Text <> "" Then
                    BuscaDadosFuncionario(glbCdMatricula, VB6SpecialMethods.ByVal6(mskSqContratoOrigem.Text), SeqContrato)
                    ' The name comes from BuscaNomeFuncionario, which filters by contract as well
                    ' as matrícula.
                    mskSqContratoOrigem.Description = BuscaNomeFuncionario(glbCdMatricula, mskSqContratoOrigem.Text)

                    mskSqContratoDestino.Enabled = True

                ElseIf mskSqContratoOrigem.Text = "" And Not EhMatriculaUnicoFunc Then
                    mskSqContratoDestino.Enabled = False
                    mskSqContratoDestino.Clear()
                End If
                ' Locks the origin inputs, so Limpa is the only way to pick another origin.
                EnableCamposOrigem(False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'usar procedimento para limpar campos, avisos, ajustar layout inicial, estados iniciais e finais, etc.
    Private Sub InicializaTela()

        Call LimpaCampos()
        EnableCamposOrigem(True)

        mskSqContratoOrigem.Enabled = False
        supVoltaCampo(txtCdMatricula)
        sbbButtonBar.Buttons("Processa").Enabled = False

        mskSqContratoOrigem.Description = ""
        mskCdMatriculaDestino.Enabled = True

    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try

            Call InicializaTela()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the person lookup and reads its return values in order. The first goes into the origin
    ''' field, the second is discarded, and the third is passed to BuscaInformacaoPessoa for the
    ''' displayed name. A further value is left in glbParametro. EhMatriculaUnicoFunc is recomputed
    ''' for the chosen matrícula.
    ''' </summary>
    Public Sub txtCdMatricula_ButtonClick()
        Dim nomeCompleto As String = ""


        Try

            ' glbCampo must be set before ConsultaTabela, since the lookup builds its columns from
            ' it.
            glbCampo = "[CdMatricula][SqContrato]@[NmPessoa][dsApelido][NmLotacao][DtRescisao][DtAdmissao][cdVinculoEmpregaticio][dsVinculoEmpregaticio]"

            ConsultaTabela("Classificacao/Funcionario/Pessoa", "")
            mskSqContratoOrigem.Description = ""

            If glbItemSelect <> "" Then

                txtCdMatricula.Text = supRetiraRetorno()
                ' Skips the second return value so that the next call yields the third.
                supRetiraRetorno()
                nomeCompleto = supRetiraRetorno

                mskSqContratoOrigem.Description = BuscaInformacaoPessoa(nomeCompleto, "NMPESSOA")

                mskSqContratoOrigem.Enabled = False
                mskSqContratoDestino.Enabled = False
                EhMatriculaUnicoFuncionario(txtCdMatricula.Text)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
            ' Runs whether or not anything was selected, taking the next remaining return value.
            glbParametro = supRetiraRetorno()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns NmPessoa of the first row matching both matrícula and contract. When the query fails
    ''' the function ends without assigning, so it returns Nothing.
    ''' </summary>
    Function BuscaNomeFuncionario(matricula As String, SeqContrato As String) As String

        Dim snpDadosFunionario As DAORecordset

        If (Not supCreateRecordset(
                              String.Format("SELECT F.SQCONTRATO, P.NMPESSOA " & vbCrLf &
                                            "From FUNCIONARIO F " & vbCrLf &
                                            "INNER JOIN PESSOA P ON P.CDPESSOA = F.CDPESSOA " & vbCrLf &
                                            "Where F.CDMATRICULA = {0} And F.SQCONTRATO = {1}", NumeroSQL(matricula), NumeroSQL(SeqContrato)),
                              0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset,
                glbPlataforma,
                snpDadosFunionario)) = 0 Then


            Return snpDadosFunionario!NmPessoa.Value
        End If


    End Function

    ''' <summary>
    ''' Reads contract and name of the first Funcionario row for the matrícula into the ByRef
    ''' arguments. When the matrícula has several contracts, row order decides which one is
    ''' returned. A failed query throws.
    ''' </summary>
    Private Sub BuscaDadosFuncionario(matricula As String, ByRef SeqContrato As String, ByRef nmFuncionario As String)

        Dim snpDadosFunionario As DAORecordset

        If Not supCreateRecordset(
                              String.Format("SELECT F.SQCONTRATO, P.NMPESSOA " & vbCrLf &
                                            "FROM FUNCIONARIO F" & vbCrLf &
                                            "INNER JOIN PESSOA P ON P.CDPESSOA = F.CDPESSOA " & vbCrLf &
                                            "WHERE F.CDMATRICULA = {0}", NumeroSQL(matricula)),
                              0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset,
                glbPlataforma,
                snpDadosFunionario) Then

            Throw New Exception("Erro ao buscar dados do funcionário (nome e contrato)")
        Else
            SeqContrato = snpDadosFunionario!sqContrato.Value
            nmFuncionario = snpDadosFunionario!NmPessoa.Value
        End If


    End Sub

    ''' <summary>
    ''' Enables or disables the origin matrícula, the special lookup button and the origin contract
    ''' together.
    ''' </summary>
    Private Sub EnableCamposOrigem(ByVal enable As Boolean)
        txtCdMatricula.Enabled = enable
        CmdBotaoConsultaEspecifica.Enabled = enable
        mskSqContratoOrigem.Enabled = enable
    End Sub

    ''' <summary>
    ''' Accepts the origin only if it exists, then classifies it. A single-matrícula origin fills
    ''' the name and locks both contract fields and the origin inputs. A multi-matrícula origin
    ''' opens both contract fields and moves focus to the origin contract.
    ''' </summary>
    Public Sub txtCdMatricula_Leave()
        Dim SeqContrato As String = ""
        Dim nmFuncionario As String = ""


        Try

            ' Leaving for the special lookup skips validation, as in the destination handler.
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            If supValidaCampo(txtCdMatricula) = False Then Exit Sub

            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub

            'Verifica a Existencia da matrícula
            If Not MatriculaExiste(txtCdMatricula, True) Then Exit Sub


            ' The contract handlers read this global, so it must be set before they run.
            glbCdMatricula = txtCdMatricula.Text

            mskSqContratoOrigem.Description = ""

            ' Sets EhMatriculaUnicoFunc, which the branch below and later handlers depend on.
            EhMatriculaUnicoFuncionario(glbCdMatricula)

            If EhMatriculaUnicoFunc Then
                mskSqContratoOrigem.Enabled = False
                mskSqContratoDestino.Enabled = False

                BuscaDadosFuncionario(glbCdMatricula, SeqContrato, nmFuncionario)

                mskSqContratoOrigem.Description = nmFuncionario
                EnableCamposOrigem(False)

            Else
                mskSqContratoOrigem.Enabled = True
                mskSqContratoDestino.Enabled = True
                supVoltaCampo(mskSqContratoOrigem)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the contract lookup for the current form. It writes the chosen contract into the field
    ''' and shows the matching employee name. Focus returns to the field when nothing is chosen.
    ''' </summary>
    Public Sub mskSqContratoOrigem_ButtonClick()
        Dim nmFuncionario As String = ""

        Try

            Call Objeto_cmdBotaoConsultaContrato(Me.Form)

            If glbItemSelect <> "" Then

                mskSqContratoOrigem.Text = supRetiraRetorno()

                BuscaDadosFuncionario(glbCdMatricula, VB6SpecialMethods.ByVal6(mskSqContratoOrigem.Text), nmFuncionario)

                mskSqContratoOrigem.Description = nmFuncionario

            Else
                supVoltaCampo(mskSqContratoOrigem)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears all four inputs and, on desktop only, hides the warning panel that Executa shows.
    ''' </summary>
    Private Sub LimpaCampos()
        mskCdMatriculaDestino.Clear()
        txtCdMatricula.Clear()
        mskSqContratoOrigem.Clear()
        mskSqContratoDestino.Clear()
        If supAmbienteDesktop() Then
            CType(pnlAviso, VB6Label).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Handles only the "Processa" button. Other events pass through with no effect. The warning
    ''' panel is hidden after Executa returns, whether or not Executa ran to the end. Errors are
    ''' shown translated, not sent to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)


        Try

            Select Case parEvento
                Case "Processa"
                    Call Executa()
                    If supAmbienteDesktop() Then
                        CType(pnlAviso, VB6Label).Visible = False
                    End If


            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the digit settings from the first InstalacaoGeral row. Module 10 is kept only when the
    ''' stored value is exactly 10, and anything else, or a missing row, becomes 11. If the query
    ''' fails, all three settings keep their initial values.
    ''' </summary>
    Private Sub LeituraInstalacaoGeral()
        Dim snpInstalacaoGeral As DAORecordset

        If (Not supCreateRecordset(
                    "Select top 1 * from InstalacaoGeral",
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenDynaset,
                    glbPlataforma,
                    snpInstalacaoGeral)) = 0 Then

            If snpInstalacaoGeral.EOF = False Then

                locPesos = snpInstalacaoGeral!nrPesosCalculoDigito.Value
                locInDVResto = snpInstalacaoGeral!inDVResto.Value

                If snpInstalacaoGeral!InModuloCalculoDigito.Value = 10 Then
                    locInModuloCalculoDigito = snpInstalacaoGeral!InModuloCalculoDigito.Value
                Else
                    'Default
                    locInModuloCalculoDigito = 11
                End If
            Else
                '----- Default
                locInModuloCalculoDigito = 11
            End If

            snpInstalacaoGeral.Close()
        End If
    End Sub

    ''' <summary>
    ''' LeituraInstalacaoGeral must run here, before any digit is computed in the destination or
    ''' lookup handlers. Processa starts disabled until the Leave handlers enable it.
    ''' </summary>
    Public Sub Form_Load()

        Try
            Call Form_Initialize_VB6()

            Call ajustaPropriedadesPadrao(Me.Form)

            Call LeituraInstalacaoGeral()

            sbbButtonBar.Buttons("Processa").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Funções de inserir, deletar matrículas"

    ''' <summary>
    ''' Copies the origin Funcionario row to the new key. When no contract is given, every contract
    ''' of the old matrícula matches, but only the current, first row is copied. No matching row, or
    ''' a failed query or insert, throws so Executa rolls back.
    ''' </summary>
    Private Sub InsereMatricula(ByVal pCdMatriculaOld As String, ByVal pSqContratoOld As String,
                        ByVal pCdMatriculaNew As String, ByVal pSqContratoNew As String)

        Dim snpFUNCIONARIO As DAORecordset

        Dim sql As String = String.Format("Select * FROM FUNCIONARIO WHERE CDMATRICULA = {0}", NumeroSQL(pCdMatriculaOld))

        If Not String.IsNullOrEmpty(pSqContratoOld) Then
            sql = sql & String.Format(" And SqContrato = {0}", NumeroSQL(pSqContratoOld))
        End If


        If Not supCreateRecordset(sql,
                    512,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenDynaset,
                    glbPlataforma,
                    snpFUNCIONARIO) Then
            Throw New Exception(String.Format("Erro ao procurar os dados Do funcionário matrícula {0}", pCdMatriculaOld))
        End If

        If snpFUNCIONARIO.EOF Then
            Throw New Exception(String.Format("Não foi possível encontrar os dados do funcionário matrícula {0}", pCdMatriculaOld))
        End If
        'inserir registro com a nova matrícula / contrato

        Dim insert As String = MontaInsert(snpFUNCIONARIO, "FUNCIONARIO", pCdMatriculaNew, pSqContratoNew)

        If Not supCreateRecordset(insert,
                    512,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenSnapshot,
                    glbPlataforma) Then
            Throw New Exception(String.Format("Erro ao inserir registro com nova matrícula {0} contrato {1}", pCdMatriculaNew,
                                              pSqContratoNew))
        End If

    End Sub

    ''' <summary>
    ''' Deletes the old Funcionario rows. With an empty old contract it removes every row of that
    ''' matrícula, and otherwise only the given contract. Only the old values shape the statement.
    ''' </summary>
    Private Sub DeleteMatricula(ByVal pCdMatriculaOld As String, ByVal pSqContratoOld As String,
                        ByVal pCdMatricula As String, ByVal pSqContrato As String)


        Dim sql As String = String.Format("DELETE FUNCIONARIO WHERE CdMatricula = {0}", NumeroSQL(pCdMatriculaOld))

        If Not String.IsNullOrEmpty(pSqContratoOld) Then
            sql = sql & String.Format(" AND SqContrato = {0}", NumeroSQL(pSqContratoOld))
        End If

        Call supCreateRecordset(sql,
                     512,
                     glbDataBaseEmpresa,
                     glbDatabaseEmpresaODBC,
                     TipoRecordset.dbOpenSnapshot,
                     glbPlataforma)

    End Sub

    ''' <summary>
    ''' Builds an INSERT copying the current row of snpTabelaOrigem, placing each SQL literal by the
    ''' field's OrdinalPosition. Special columns are replaced: the new matrícula and contract, a
    ''' NULL filial, a fresh eSocial matrícula, and a truncated OBS_APOSENTADORIA. Other fields are
    ''' rendered by DAO type, and any unlisted type throws.
    ''' </summary>
    Private Function MontaInsert(ByVal snpTabelaOrigem As DAORecordset, ByVal parNomeTabela As String,
                               ByVal pCdMatriculaNew As String, ByVal pSqContraNew As String) As String

        ' One slot per field. This relies on ordinal positions running from 0 to Count - 1 in the
        ' same order used for the column list at the end.
        Dim campos(snpTabelaOrigem.Fields.Count - 1) As String
        Dim indice As Int32

        For Each c As DAOField In snpTabelaOrigem.Fields
            indice = c.OrdinalPosition

            Select Case c.Name.ToUpper
                Case "ID_FILIAL_ENTIDADEEDUCATIVA"
                    campos(indice) = "Null"
                Case "CD_MATRICULA_ESOCIAL"
                    campos(indice) = String.Format("'{0}'", supDuplicaAspas(modeSocial.RecuperarMatriculaEsocial()))
                Case "IdCalculoRetroFuncionarioPagto".ToUpper

                    ' A zero value is stored as NULL.
                    If c.Value = 0 Then
                        campos(indice) = "NULL"
                    End If
                Case "cdMatricula".ToUpper
                    campos(indice) = NumeroSQL(pCdMatriculaNew)

                Case "SqContrato".ToUpper
                    ' preservar os contratos já existentes, mas gerar contratos para os que não possuiam um...
                    If String.IsNullOrEmpty(pSqContraNew) Then
                        ' An empty new contract becomes contract 1, so a row copied without
                        ' contract information always gets a contract value.
                        campos(indice) = "1"
                    Else
                        campos(indice) = NumeroSQL(pSqContraNew)
                    End If
                Case "OBS_APOSENTADORIA"
                    ' Trimmed and cut to 125 characters before quoting. A 200-character note keeps
                    ' its first 125.
                    Dim s As String = CStr(c.Value).Trim()
                    Const LocConstanteTamanho As Int32 = 125

                    If s.Length > LocConstanteTamanho Then
                        s = s.Substring(0, LocConstanteTamanho)
                    End If
                    campos(indice) = String.Format("'{0}'", supDuplicaAspas(If(IsNull(s), " ", s)))
                Case Else
                    Select Case c.Type
                        Case TipoCampo.dbBoolean
                            ' Booleans are inserted as their value, with NULL for a null.
                            campos(indice) = If(IsNull(c.Value), "NULL", c.Value)
                        Case TipoCampo.dbByte, TipoCampo.dbLong, TipoCampo.dbInteger,
                             TipoCampo.dbSingle,
                             TipoCampo.dbDouble, TipoCampo.dbCurrency, TipoCampo.dbDecimal, TipoCampo.dbFloat
                            'Estava dando erro de digitação pois o parâmetro informado era um Decimal, e em não era convertido para usar o "." no lugar da "," 
                            campos(indice) = modSUSQL.supConverteNumeroFormatoAmericano(If(IsNull(c.Value), 0, c.Value))
                        Case TipoCampo.dbText, TipoCampo.dbChar, TipoCampo.dbMemo
                            ' A null text becomes a single space, and quotes are doubled before
                            ' the value is wrapped in quotes.
                            campos(indice) = String.Format("'{0}'", supDuplicaAspas(
                                If(IsNull(c.Value), " ", c.Value)))
                        Case TipoCampo.dbGUID
                            If IsNullOrEmpty(c.Value) Then
                                campos(indice) = "NULL"
                            Else
                                campos(indice) = String.Format("'{0}'",
                                                               supDuplicaAspas(c.Value))
                            End If
                        Case TipoCampo.dbLongBinary
                            If snpTabelaOrigem.Fields(c.Name).FieldSize = 0 Then
                                ' An empty binary field is written as this marker string in place
                                ' of a value.
                                campos(indice) = "%$Binario:0/0$%"
                            End If
                        Case TipoCampo.dbDate, TipoCampo.dbTimeStamp
                            ' os formatos de datas devem ser usados conforme ' modRotinas.supConverteDataParaAmericano()
                            If IsNull(c.Value) Then
                                campos(indice) = "NULL"
                            Else
                                ' Only month, day and year are written, so any time part of the
                                ' source value is not copied.
                                campos(indice) = String.Format("'{0:MM/dd/yyyy}'",
                                                               c.Value)
                            End If

                        Case Else
                            Throw New Exception(
                                String.Format(
                                    "Erro:" & vbNewLine & "Não foi possível processar o campo '{0}', que possui tipo de dado '{1}'.",
                                    c.Name, c.Type))
                    End Select
            End Select
        Next

        ' The column list comes from the same Fields collection, in enumeration order, and must
        ' line up with the slots filled above.
        Return String.Format("INSERT INTO {0} ({1}) VALUES ({2})", parNomeTabela, String.Join(",", snpTabelaOrigem.Fields.Select(
            Function(f)
                Return f.Name
            End Function)), String.Join(",", campos))

    End Function


#End Region
    ''' <summary>
    ''' Destination matrícula. Its last character is treated as the check digit.
    ''' </summary>
    Public WithEvents mskCdMatriculaDestino As ISUMask
    Public WithEvents mskSqContratoDestino As ISUMask
    ''' <summary>
    ''' Origin contract, checked against glbCdMatricula.
    ''' </summary>
    Public WithEvents mskSqContratoOrigem As ISUMask
    ''' <summary>
    ''' Origin matrícula. It is also read directly by the update routines during Executa.
    ''' </summary>
    Public WithEvents txtCdMatricula As ISUMask
    ''' <summary>
    ''' Warning panel, shown during Executa and hidden afterwards, on desktop only.
    ''' </summary>
    Public WithEvents pnlAviso As SUSSPanel
    ''' <summary>
    ''' Toolbar whose "Processa" button runs Executa. Its Enabled state is driven by the Leave
    ''' handlers.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
End Class
