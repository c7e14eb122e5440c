' Part of the company-generation controller: it reacts to the company grid, builds a list of table
' names and decides, table by table, whether rows are copied. Choosing a grid row reads that
' company from RolEmpresas, fills the destination name and abbreviation, and puts the form's
' buttons and fields into a known state. CarregaTabelas starts from a fixed set of
' employee-related tables and adds every table whose foreign key points straight at one of them.
' IncluiDados checks a table name against such a list when the include-tables box is checked;
' otherwise it uses its own fixed whitelist.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GPCO
Imports GP.Comum

Partial Public Class clrGeracaoEmpresa
    Inherits SUControlador

    'Empresas

    Private Sub PosicionaEmpresaSelecionada()

        ' With Option Strict Off the RowIndex number is converted to Boolean, so the body runs
        ' only for a nonzero row; row 0 leaves every control as it was.
        If grdSelecionaEmpresa.RowIndex Then


            ' Moves the company list's cursor to the grid row, so lofEmpresas.CdEmpresa below
            ' reads that row's code.
            lofEmpresas.Dados.Index = grdSelecionaEmpresa.RowIndex
            Dim lsCopia As String = ""

            sbbButtonBar.Buttons("Seleciona").Enabled = True

            If grdSelecionaEmpresa.RowIndex = 0 Then
                locEmpresaOrigem = glbCdEmpresa
            Else
                locEmpresaOrigem = lofEmpresas.CdEmpresa
            End If

            If locEmpresaOrigem = glbCdEmpresa Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If

            'Carrega a empresa de destino
            If Not supCreateRecordset("Select * from RolEmpresas where cdEmpresa = " & locEmpresaOrigem, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                ' A failed query blanks the destination name and abbreviation, the same as a query
                ' that finds no row.
                txtNmEmpresaDestino.Text = ""
                txtNaEmpresaDestino.Text = ""
            Else
                ' Reads from a clone so the shared glbSnapShot can be closed at once; the clone
                ' itself is closed once both fields are read.
                Dim lorRecordset As DAORecordset = glbSnapShot.Clone
                glbSnapShot.Close()

                If lorRecordset.EOF Then
                    txtNmEmpresaDestino.Text = ""
                    txtNaEmpresaDestino.Text = ""
                Else
                    txtNmEmpresaDestino.Text = lorRecordset("NmEmpresa").Value

                    ' The marker is added only when absent, so choosing a company that is already
                    ' a copy does not stack a second "(Cópia)".
                    If InStr(txtNmEmpresaDestino.Text, "(Cópia)") = 0 Then
                        ' Pads the name with spaces to 45 characters; "ACME" (4 characters) gets
                        ' 41 spaces.
                        lsCopia = txtNmEmpresaDestino.Text & Space(45 - VB6Methods.Len6(txtNmEmpresaDestino.Text))

                        ' Mid overwrites characters 38 to 44, so the marker always sits in the
                        ' same column: "ACME" becomes "ACME", 33 spaces, "(Cópia)", one space. A
                        ' name longer than 37 characters loses everything from its 38th character
                        ' on.
                        Mid(lsCopia, 38, 7) = "(Cópia)"
                        txtNmEmpresaDestino.Text = lsCopia
                    End If

                    txtNaEmpresaDestino.Text = lorRecordset("NaEmpresa").Value
                End If

                lorRecordset.Close()
            End If

            ' Resets the form for a new copy. Only the destination code can be edited, installing
            ' is off and duplicating is on.
            mskCdEmpresaDestino.Enabled = True
            txtNmEmpresaDestino.Enabled = False
            txtNaEmpresaDestino.Enabled = False
            sbbButtonBar.Buttons("Instala").Enabled = False
            ' Clearing this box makes IncluiDados use its fixed whitelist until the box is checked
            ' again.
            chkIncluiTabelas.Value = 0
            chkIncluiTabelas.Enabled = False
            sbbButtonBar.Buttons("Duplica").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        End If

    End Sub

    Public Sub grdSelecionaEmpresa_Leave()

        Try
            ' Validates the grid when focus leaves it; any exception goes to supTrataErro together
            ' with the VB Err object.
            supValidaCampo(grdSelecionaEmpresa)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the starting table names plus every table that has a foreign key referencing one of
    ''' them, all upper case and each listed once.
    ''' </summary>
    Private Function CarregaTabelas() As String()
        Dim vsTabelas As String() = {"BASEENCARGOS", "BENEFICIARIO", "CHEQUE", "CHEQUEHEADER", "CONTRATOANTERIOR",
                                     "CONTROLEPROCESSO", "DEPENDENTE", "DEPENDENTEVERBA", "DIRFACERTO", "ENDERECOPESSOA",
                                     "ENTIDADEEXTERNA", "ENTIDADEEXTERNAFORMAPAGAMENTO", "ENTIDADEEXTERNAPAGAMENTO", "EVENTOFUNCIONAL", "FGTS",
                                     "FICHAFINANCEIRA", "FICHAFINANCEIRAHEADER", "FICHAFINANCEIRAWORK", "FOLHA FERIAS", "FOTO",
                                     "FUNCIONARIO", "FUNCIONARIODOCUMENTOLEGAL", "FUNCIONARIOLINHA", "FUNCIONARIOMENSAGEM", "IPERGSCADASTRO",
                                     "IPERGSMOVIMENTO", "LIQUIDO", "LOGTABELA", "MATRICULAINCLUSAO", "PERIODO13SAQUISICAO",
                                     "PERIODO13SAQUISICAOMESESTRAB", "PERIODO13SAQUISICAOPROVISAO", "PERIODO13SPARCELAS", "PERIODOAQUISICAO", "PERIODOAQUISICAOPROVISAO",
                                     "PERIODOCONCESSAO", "PERIODOTEMPO", "PERIODOTRANSPORTE", "PESSOA", "RAIS",
                                     "RAISFUNCIONARIO", "RAISVALOR", "RAISVALORAGRUPADA", "TABELAVALIDA", "TMPSELECAOMATRICULA"}
        Dim vrsRecordset As DAORecordset = Nothing

        ' For Each keeps the array it had when the loop began, and ReDim Preserve below binds
        ' vsTabelas to a new array. Tables appended during the loop are therefore never scanned
        ' themselves, so only one level of referencing tables is gathered.
        For Each vsTabela In vsTabelas
            ' The query asks the SQL Server catalog for the distinct, upper-cased names of tables
            ' with a foreign key to the current table. A name not found in sys.tables makes the
            ' subquery NULL, so no rows come back.
            funConsultaSQLEx($"
SELECT 
    DISTINCT UPPER(T1.NAME) AS NMTABELA
FROM 
    SYS.FOREIGN_KEY_COLUMNS AS FK
INNER JOIN SYS.TABLES AS T1 ON FK.PARENT_OBJECT_ID = T1.OBJECT_ID
WHERE 
    FK.REFERENCED_OBJECT_ID = (SELECT OBJECT_ID 
                           FROM SYS.TABLES 
                           WHERE NAME = '{UCase(vsTabela)}')
ORDER BY  NMTABELA", 640, glbDatabaseEmpresaODBC, vrsRecordset)
            While Not vrsRecordset.EOF
                Dim vsNmTabelaFK As String = vrsRecordset.Fields("NMTABELA").Value

                ' Array.IndexOf compares case-sensitively. Because both sides are upper case, a
                ' table reached from two seed tables is still added only once.
                If Array.IndexOf(vsTabelas, UCase(vsNmTabelaFK)) = -1 Then
                    ' Grows the array by one slot; a 45-entry array becomes 46 entries and the new
                    ' name goes into index 45.
                    ReDim Preserve vsTabelas(vsTabelas.Length)
                    vsTabelas(vsTabelas.Length - 1) = vsNmTabelaFK
                End If

                vrsRecordset.MoveNext()
            End While

            If vrsRecordset IsNot Nothing Then vrsRecordset.Close()
        Next

        Return vsTabelas
    End Function

    ''' <summary>
    ''' Returns -1 when the table's rows are to be copied and 0 when they are not, using the VB
    ''' True/False numbers.
    ''' </summary>
    Private Function IncluiDados(pTabela As Object, psTabelas As String()) As Short

        ' Checked means copy everything except history tables, movement tables and the names in
        ' psTabelas.
        If chkIncluiTabelas.Value Then

            IncluiDados = -1

            'Não inclui tabelas de histórico
            If InStr(UCase(pTabela), "HISTORICO") = 1 Then
                IncluiDados = 0
                Exit Function
            End If

            'Não inclui tabelas de movimentação
            If InStr(UCase(pTabela), "MOVIMENTO") = 1 Then
                ' MovimentoCargo is the one table starting with MOVIMENTO that continues to the
                ' list check; any other name with that prefix returns 0 here.
                If UCase(pTabela) <> UCase("MovimentoCargo") Then
                    IncluiDados = 0
                    Exit Function
                End If
            End If

            ' The lookup uses the upper-cased name, so entries in psTabelas must be upper case to
            ' match. For example, "Funcionario" becomes "FUNCIONARIO", is found in the list and
            ' returns 0.
            If Array.IndexOf(psTabelas, UCase(pTabela)) <> -1 Then
                IncluiDados = 0
            Else
                IncluiDados = -1
            End If

        Else
            ' Unchecked means only the whitelist below is copied.
            IncluiDados = 0

            ' Every Case compares upper-cased strings, so "Verba" and "VERBA" both return -1.
            Select Case UCase(pTabela)
                Case UCase("VerbasDiferencaEncargos") : IncluiDados = -1
                Case UCase("AgenteNocivo") : IncluiDados = -1
                Case UCase("AUSENCIA") : IncluiDados = -1
                Case UCase("BASEFORMULA") : IncluiDados = -1
                Case UCase("CampoBaseDadosIntegracao") : IncluiDados = -1
                Case UCase("CategoriaTrabalhador") : IncluiDados = -1
                Case UCase("ClasseContribuicao") : IncluiDados = -1
                Case UCase("ContribuicaoTerceiro") : IncluiDados = -1
                Case UCase("CONSTANTECALCULO") : IncluiDados = -1
                Case UCase("CONVENIO") : IncluiDados = -1
                Case UCase("DePara") : IncluiDados = -1
                Case UCase("DIRFCOLUNA") : IncluiDados = -1
                Case UCase("DIRFCOLUNATOPICO") : IncluiDados = -1
                Case UCase("DIRFTOPICO") : IncluiDados = -1
                Case UCase("DIRFVERBATOPICO") : IncluiDados = -1
                Case UCase("EMPRESA") : IncluiDados = -1
                Case UCase("ENDERECOPESSOAPadrao") : IncluiDados = -1
                Case UCase("FAIXACALCULO") : IncluiDados = -1
                Case UCase("FAIXATEMPO") : IncluiDados = -1
                Case UCase("FAIXATEMPOAFAST") : IncluiDados = -1
                Case UCase("FAIXATEMPOFALTA") : IncluiDados = -1
                Case UCase("FORMATACAO") : IncluiDados = -1
                Case UCase("FORMATACAOARQUIVO") : IncluiDados = -1
                Case UCase("FORMULA") : IncluiDados = -1
                Case UCase("FPAS") : IncluiDados = -1
                Case UCase("ImportacaoDestino") : IncluiDados = -1
                Case UCase("ImportacaoDestinoCampo") : IncluiDados = -1
                Case UCase("ImportacaoExportacaoDetalhe") : IncluiDados = -1
                Case UCase("ImportacaoExportacaoHeader") : IncluiDados = -1
                Case UCase("ImportacaoOrigem") : IncluiDados = -1
                Case UCase("INCIDENCIACALCULO") : IncluiDados = -1
                Case UCase("INSTALACAO13SALARIO") : IncluiDados = -1
                Case UCase("INSTALACAOAFASTAMENTOFERIAS") : IncluiDados = -1
                Case UCase("INSTALACAOAUSENCIAFERIAS") : IncluiDados = -1
                Case UCase("INSTALACAOCALENDARIO") : IncluiDados = -1
                Case UCase("INSTALACAODEPENDENTE") : IncluiDados = -1
                Case UCase("INSTALACAOFERIAS") : IncluiDados = -1
                Case UCase("INSTALACAOFOLHA") : IncluiDados = -1
                Case UCase("INSTALACAOFPAS") : IncluiDados = -1
                Case UCase("INSTALACAOGERAL") : IncluiDados = -1
                Case UCase("INDICADORFUNCIONAL") : IncluiDados = -1
                Case UCase("INDICADORFUNCIONALGRUPO") : IncluiDados = -1
                Case UCase("INDICADORFUNCIONALINSTALACAO") : IncluiDados = -1
                Case UCase("INDICADORFUNCIONALSEQUENCIA") : IncluiDados = -1
                Case UCase("INSTALACAOHORARIO") : IncluiDados = -1
                Case UCase("INSTALACAOGFIP") : IncluiDados = -1
                Case UCase("INSTALACAORAIS") : IncluiDados = -1
                Case UCase("INSTALACAORESCISAO") : IncluiDados = -1
                Case UCase("INTERVALOFAIXA") : IncluiDados = -1
                Case UCase("PagamentoGPS") : IncluiDados = -1
                Case UCase("PARAMETRORELATORIO") : IncluiDados = -1
                Case UCase("PARAMETROSINTEGRACAOGPCP") : IncluiDados = -1
                Case UCase("PERIODOTEMPO") : IncluiDados = -1
                Case UCase("PERSONALIZACAOVERBA") : IncluiDados = -1
                Case UCase("POSICAOCAMPORELATORIO") : IncluiDados = -1
                Case UCase("POSICAOLOGRADOURO") : IncluiDados = -1
                Case UCase("Recolhimento") : IncluiDados = -1
                Case UCase("SEGURANCAVERBA") : IncluiDados = -1
                Case UCase("TERCEIRO") : IncluiDados = -1
                Case UCase("TIPOFUNDOPREVIDENCIA") : IncluiDados = -1
                Case UCase("TIPOCLASIIFICACAOCONTABIL") : IncluiDados = -1
                Case UCase("TIPOCLASIIFICACAOCONTABILCAMPO") : IncluiDados = -1
                Case UCase("TIPOINTEGRACAO") : IncluiDados = -1
                Case UCase("TIPOMEDIA") : IncluiDados = -1
                Case UCase("TIPOMEDIAINCIDENCIA") : IncluiDados = -1
                Case UCase("TIPOTRANSPORTE") : IncluiDados = -1
                Case UCase("TURNO") : IncluiDados = -1
                Case UCase("VARIAVELCAMPO") : IncluiDados = -1
                Case UCase("VARIAVELTABELACAMPO") : IncluiDados = -1
                Case UCase("VARIAVELTIPO") : IncluiDados = -1
                Case UCase("VERBA") : IncluiDados = -1
                Case UCase("VERBAAFASTAMENTO") : IncluiDados = -1
                Case UCase("VERBAINCIDENCIA") : IncluiDados = -1
                Case UCase("VERBATIPOCALCULO") : IncluiDados = -1
                Case UCase("VERBATIPOPROCESSO") : IncluiDados = -1
                Case UCase("VERSAOBANCO") : IncluiDados = -1
                Case UCase("VINCULOEMPREGATICIO") : IncluiDados = -1
                Case UCase("VINCULOEMPREGATICIOVERBA") : IncluiDados = -1

                Case UCase("WSImpExpTabelas") : IncluiDados = -1
                Case UCase("WSRelIntegridade") : IncluiDados = -1

                Case UCase("ConsultaTabelaInstalacao") : IncluiDados = -1
                Case UCase("ConsultaTabelaCampo") : IncluiDados = -1

                ' Any table not named above, whatever its case, is left out.
                Case Else : IncluiDados = 0
            End Select
        End If

    End Function

End Class
