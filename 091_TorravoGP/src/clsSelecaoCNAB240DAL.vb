' Selects net-pay installments for a bank payment run and copies the qualifying ones into a
' temporary table in the work database. The same class also marks paid installments and records
' when blocked credits were sent. Inicializa must run first because it loads the filters and the
' account-type list that funMontaSQLCadastro puts into its query. The usual sequence is:
' funMontaSQLCadastro builds the SELECT, CriaTabelaTemp creates the table, GravaTabelaTemp runs
' the SELECT and inserts each kept row, and DestroiTabelaTemp drops the table. Source data is read
' from glbDatabaseEmpresaODBC and the temporary table lives on glbDataBaseWorkODBC.
#Region "Imports"
Imports System.Data.OleDb

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports Torravo.GP.modSELECAO
Imports Torravo.GP.modComum


#End Region

''' <summary>
''' Holds the selection filters loaded by Inicializa and the shared result container cntSelecao,
''' which GravaTabelaTemp fills and walks row by row.
''' </summary>
Friend Class clsSelecaoCNAB240DAL

#Region "Atributos"
    ''' <summary>
    ''' Calculation type code from the selection. It picks the tpCalculo filter and the
    ''' sqHabilitacao filter in funMontaSQLCadastro, the skip rules in GravaTabelaTemp and the
    ''' sqHabilitacao filter in AtualizaParcela.
    ''' </summary>
    Private locTpCalculo As Int16
    Private LocDtMovimento As Date
    ''' <summary>
    ''' Kept as text and passed through Val where it is used, so a non-numeric value becomes 0 in
    ''' the sqHabilitacao filter.
    ''' </summary>
    Private LocSqCalculo As String = ""
    ''' <summary>
    ''' Inclusive bounds of the Liquido.dtPagamento BETWEEN filter built in funMontaSQLCadastro.
    ''' </summary>
    Private locDataPagamentoDe As Date
    Private locDataPagamentoAte As Date
    ''' <summary>
    ''' Bank and agency filters. A value of zero leaves the query unfiltered on that column (see
    ''' funMontaSQLCadastro).
    ''' </summary>
    Private locCdBanco As Int16
    Private locCdAgencia As Int16
    Private locSqlCadastro As String = ""
    ''' <summary>
    ''' Set by funMontaSQLCadastro from ProcuraMascaraLotacao for the chosen organogram; the length
    ''' is reset to zero there.
    ''' </summary>
    Private LocMascara As String = ""
    Private LocTamanhoMascara As Integer
    'Veriavel do Container
    Private mCntSelecao As SULibrary.clsContainer
    Private locnmBanco As String = ""
    ''' <summary>
    ''' Flags for the three account kinds, each paired with a type code below. Inicializa turns the
    ''' enabled pairs into sqlConta.
    ''' </summary>
    Private locContaCorrente As Boolean
    Private locContaPoupanca As Boolean
    Private locContaSalario As Boolean
    ''' <summary>
    ''' Account-type codes that go into the sqlConta list only when the matching IdConta flag is
    ''' set.
    ''' </summary>
    Private locTipoConta1 As Int16
    Private locTipoConta2 As Int16
    Private locTipoConta3 As Int16
    ''' <summary>
    ''' Parenthesized, comma-separated list of account-type codes, used as the right-hand side of
    ''' "cdTipoContaCorrente in" in funMontaSQLCadastro.
    ''' </summary>
    Private sqlConta As String = ""

    ''' <summary>
    ''' Creates the container lazily, so setting it to Nothing, as GravaTabelaTemp does after a
    ''' failed load, gives a fresh empty container on the next read.
    ''' </summary>
    Private Property cntSelecao As SULibrary.clsContainer
        Get
            If mCntSelecao Is Nothing Then
                mCntSelecao = New SULibrary.clsContainer
            End If
            Return mCntSelecao
        End Get
        Set(value As SULibrary.clsContainer)
            mCntSelecao = value
        End Set
    End Property

#End Region

#Region "Inicializa"

    ''' <summary>
    ''' Copies the selection fields into the class state and builds sqlConta. It must run before
    ''' funMontaSQLCadastro and AtualizaParcela, which read this state. The function sets no return
    ''' value, so callers get the Boolean default.
    ''' </summary>
    Public Function Inicializa(parSelecao As clsContainer) As Boolean
        'Recuperando os  dados para a seleção 
        Me.locTpCalculo = Val(parSelecao.FieldByName("TpCalculo").AsString)
        ' Each field is read through the container's typed accessors. NrBanco and NrAgencia come
        ' back as integers and are stored in Int16 fields.
        Me.LocDtMovimento = parSelecao.FieldByName("DtMovimento").AsDate
        Me.LocSqCalculo = parSelecao.FieldByName("SqCalculo").AsString
        Me.locDataPagamentoDe = parSelecao.FieldByName("DataPagamentoDe").AsDate
        Me.locDataPagamentoAte = parSelecao.FieldByName("DataPagamentoAte").AsDate
        Me.locCdBanco = parSelecao.FieldByName("NrBanco").AsInteger
        Me.locCdAgencia = parSelecao.FieldByName("NrAgencia").AsInteger
        Me.locnmBanco = parSelecao.FieldByName("NmBanco").AsString
        Me.locContaCorrente = parSelecao.FieldByName("IdConta1").AsBoolean
        Me.locContaPoupanca = parSelecao.FieldByName("IdConta2").AsBoolean
        Me.locContaSalario = parSelecao.FieldByName("IdConta3").AsBoolean
        Me.locTipoConta1 = parSelecao.FieldByName("TpConta1").AsInteger
        Me.locTipoConta2 = parSelecao.FieldByName("TpConta2").AsInteger
        Me.locTipoConta3 = parSelecao.FieldByName("TpConta3").AsInteger

        ' Appends each enabled type code with a comma only after the first one. Example: IdConta1
        ' True with TpConta1 1, IdConta2 False, and IdConta3 True with TpConta3 3 gives "1,3".
        sqlConta = ""
        If locContaCorrente Then
            sqlConta = CStr(locTipoConta1)
        End If
        If locContaPoupanca Then
            If sqlConta = "" Then
                sqlConta = CStr(locTipoConta2)
            Else
                sqlConta &= "," & CStr(locTipoConta2)
            End If
        End If
        If locContaSalario Then
            If sqlConta = "" Then
                sqlConta = CStr(locTipoConta3)
            Else
                sqlConta &= "," & CStr(locTipoConta3)
            End If
        End If

        ' Wraps the list so it fits straight into an IN clause. The example above becomes "(1,3)".
        ' With no flag set, the result is "()".
        sqlConta = "(" & sqlConta & ")"
    End Function

    ''' <summary>
    ''' Reads the first row of InstalacaoRescisao and returns its inNaoTransitaRescFolha flag. It
    ''' returns False when the load fails or the table has no rows.
    ''' </summary>
    Public Function InstalacaoRescisao() As Boolean
        Dim sql As String
        Dim cntInstalacaoRescisao As New clsContainer

        InstalacaoRescisao = False

        sql = "Select * from InstalacaoRescisao "

        ' A failed load exits with the False set above.
        If Not cntInstalacaoRescisao.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False) Then
            cntInstalacaoRescisao = Nothing
            Exit Function
        End If

        If cntInstalacaoRescisao.EOF Then
            Exit Function
        End If
        ' Only the first row is read; any further rows in the table are ignored.
        InstalacaoRescisao = cntInstalacaoRescisao.FieldByName("inNaoTransitaRescFolha").AsBoolean

        cntInstalacaoRescisao = Nothing
    End Function

#End Region 'OK

#Region "Tabelas Temporarias"

    ''' <summary>
    ''' Creates the temporary table under the given name in the work database. The column names here
    ''' must match the column list of the INSERT in GravaTabelaTemp, or those inserts will fail.
    ''' </summary>
    Public Sub CriaTabelaTemp(parLocTabelaLiquidoTemp As String)
        Dim sql As String
        Dim cntTabelaTemp As New clsContainer

        ' The table name is concatenated into the statement as given, so the caller must pass a
        ' valid identifier, and the same one to DestroiTabelaTemp.
        sql = "CREATE TABLE " & parLocTabelaLiquidoTemp & " ("
        sql &= "CdPessoa FLOAT,"
        sql &= "Nmfuncionario VARCHAR(" & 60 & ") NULL, "
        sql &= "nrCpf FLOAT, "
        sql &= "dtNascimento DATETIME, "
        sql &= "cdLotacao VARCHAR(30),"
        sql &= "cdLocal SMALLINT NULL, "
        sql &= "vlParcela FLOAT, "
        sql &= "inPago VARCHAR(1), "
        sql &= "dtCompetencia DATETIME , "
        sql &= "dtPagamento DATETIME, "
        sql &= "tpPensao SMALLINT, "
        sql &= "cdBeneficiario SMALLINT, "
        sql &= "inLiquido SMALLINT, "
        sql &= "cdFilial SMALLINT, "
        sql &= "CdMatricula float, "
        sql &= "SqContrato INTEGER, "
        sql &= "dtAdmissao DATETIME, "
        sql &= "nrAgenciaContaCorrente SMALLINT, "
        sql &= "nrBancoContaCorrente SMALLINT, "
        sql &= "CodigoCompensacao SMALLINT, "
        sql &= "nrContaCorrente VARCHAR(12), "
        sql &= "dgContaCorrente VARCHAR(2), "
        sql &= "cdTipoContaCorrente SMALLINT, "
        sql &= "cdCargo SMALLINT, "
        sql &= "CdMunicipio FLOAT, "
        sql &= "cdUf SMALLINT, "
        sql &= "cdPais SMALLINT, "
        sql &= "cdLogradouro SMALLINT, "
        sql &= "nrSegmento SMALLINT, "
        sql &= "DsComplLogradouro VARCHAR(50),"
        sql &= "nrEndereco FLOAT,"
        sql &= "nrInscricao FLOAT, "
        sql &= "nmFilial VARCHAR(50), "
        sql &= "nmBanco VARCHAR(50), "
        sql &= "nmAgencia VARCHAR(50), "
        sql &= "dgAgencia VARCHAR(1),"
        sql &= "cdPaisNascimento SMALLINT,"
        sql &= "CdCidadeNascimento FLOAT,"
        sql &= "SgEstadoNascimento VARCHAR(2),"
        sql &= "NmPessoa VARCHAR(" & 60 & "),"
        sql &= "NrCarteiraProf VARCHAR(10),"
        sql &= "tpSexo VARCHAR(1),"
        sql &= "nmMae VARCHAR(" & 60 & "),"
        sql &= "CdEstadoCivil SMALLINT,"
        sql &= "CdRegimeCasamento SMALLINT,"
        sql &= "DsComplemento VARCHAR(50),"
        sql &= "NrDDD VARCHAR(5),"
        sql &= "NrFone VARCHAR(9),"
        sql &= "NrIdentidade VARCHAR(14), "
        sql &= "NmOrgaoIdentidade VARCHAR(15),"
        sql &= "SgEstadoIdentidade VARCHAR(2),"
        sql &= "DtExpedicaoIdentidade DATETIME,"
        sql &= "NrSerieCarteiraProf VARCHAR(5),"
        sql &= "DtExpedicaoCartProf DATETIME,"
        sql &= "cdPaisCarteira FLOAT, "
        sql &= "SgEstadoCarteira VARCHAR(2),"
        sql &= "dsEndereco VARCHAR(50),"
        sql &= "cdBairro SMALLINT, "
        sql &= "cdCEP FLOAT) "
        ' Runs on glbDataBaseWorkODBC, the same connection that GravaTabelaTemp inserts into and
        ' DestroiTabelaTemp drops from.
        supExecutaSQL(sql, 0, glbDataBaseWorkODBC)
    End Sub

    ''' <summary>
    ''' Drops the table made by CriaTabelaTemp, on the same work connection.
    ''' </summary>
    Public Sub DestroiTabelaTemp(parLocTabelaLiquidoTemp As String)
        supExecutaSQL("Drop Table " & parLocTabelaLiquidoTemp, 0, glbDataBaseWorkODBC)
    End Sub

    ''' <summary>
    ''' Runs PSql against the company database into cntSelecao. For each row it decides whether to
    ''' skip it; a kept row becomes one INSERT into the temporary table. While looping it updates
    ''' glbItemSelect as a percentage of rows processed. The flag parameter only matters when the
    ''' stored calculation type is 1.
    ''' </summary>
    Public Sub GravaTabelaTemp(PSql As String, parLocNaoTransitaResciFolha As Boolean, parLocTabelaLiquidoTemp As String)
        Dim LocNaoGravar As Boolean
        Dim LocCpf As String
        Dim sql As String, cntTabelaTemp As New clsContainer
        Dim LocQtdRegistrosGravados As Double
        Dim LocPosicao As Integer

        LocQtdRegistrosGravados = 0
        sql = ""

        ' A failed load clears the shared container and returns without writing anything.
        If Not cntSelecao.LoadFromSQL(PSql, glbDatabaseEmpresaODBC, 0, False) Then
            cntSelecao = Nothing
            Exit Sub
        End If

        LocPosicao = 0

        ' LocNaoGravar starts False for every row, and each rule below can only set it True.
        While Not cntSelecao.EOF
            LocNaoGravar = False

            LocCpf = cntSelecao.FieldByName("nrcpf").AsString

            DoEvents6()

            ' Rows with a zero or negative vlParcela are always skipped. Every rule below
            ' therefore only sees positive amounts.
            If cntSelecao.FieldByName("vlParcela").AsCurrency > 0 Then

                ' Stored type 9 applies extra rules only to rows with a rescission date. A row
                ' with tpCalculo 1 and tpPensao 0 is skipped. A row with tpPensao 1 is skipped
                ' when VerificaPagJuntoFolha returns False. Example: a row with a rescission date,
                ' tpCalculo 1, tpPensao 2 and vlParcela 100 is written. The same row with tpPensao
                ' 0 is skipped.
                If locTpCalculo = 9 Then
                    If IsDate6(cntSelecao.FieldByName("dtRescisao").Value) Then 'Sujeito a demissão
                        If cntSelecao.FieldByName("tpCalculo").AsInteger = 1 Then 'Normalmente tem processa movimento
                            If cntSelecao.FieldByName("tpPensao").AsInteger = 0 Then
                                LocNaoGravar = True
                            ElseIf (cntSelecao.FieldByName("tpPensao").AsInteger = 1 And Not VerificaPagJuntoFolha(cntSelecao.FieldByName("cdMatricula").AsInteger, _
                                cntSelecao.FieldByName("sqContrato").AsInteger)) Then
                                LocNaoGravar = True
                            Else
                                If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                                    LocNaoGravar = True
                                End If
                            End If
                        Else
                            ' VB's And evaluates both operands, so VerificaPagJuntoFolha runs its
                            ' query for every row that reaches this test, whatever its tpPensao.
                            If (cntSelecao.FieldByName("tpCalculo").AsInteger = 9) Then
                                If ((cntSelecao.FieldByName("tpPensao").AsInteger = 1 And Not VerificaPagJuntoFolha(cntSelecao.FieldByName("cdMatricula").AsInteger, _
                                    cntSelecao.FieldByName("sqContrato").AsInteger))) Then
                                    LocNaoGravar = True
                                Else
                                    If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                                        LocNaoGravar = True
                                    End If
                                End If
                            Else
                                If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                                    LocNaoGravar = True
                                End If
                            End If
                        End If
                    Else
                        If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                            LocNaoGravar = True
                        End If
                    End If
                ElseIf locTpCalculo = 1 Then

                    ' Stored type 1: a row with a rescission date is filtered further only when
                    ' the flag parameter is False. With the flag True, any positive row is
                    ' written.
                    If IsDate6(cntSelecao.FieldByName("dtRescisao").Value) Then 'Sujeito a demissão

                        'Se os proventos já esãoincluídos no cálculo de demissão, não gerar
                        If parLocNaoTransitaResciFolha = False Then
                            ' With the flag False, tpPensao 1 is skipped at once, before the row's
                            ' own tpCalculo is looked at.
                            If cntSelecao.FieldByName("tpPensao").AsInteger = 1 Then
                                LocNaoGravar = True
                            ElseIf cntSelecao.FieldByName("tpCalculo").AsInteger = 9 Then
                                If (cntSelecao.FieldByName("tpPensao").AsInteger = 1 And Not VerificaPagJuntoFolha(cntSelecao.FieldByName("cdMatricula").AsInteger, _
                                                                    cntSelecao.FieldByName("sqContrato").AsInteger)) Then
                                    LocNaoGravar = True
                                Else
                                    If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                                        LocNaoGravar = True
                                    End If
                                End If
                            Else
                                If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                                    LocNaoGravar = True
                                End If
                            End If
                        Else
                            If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                                LocNaoGravar = True
                            End If
                        End If
                    Else
                        ' Without a rescission date, tpPensao 1 is skipped. For calculation types
                        ' other than 9 and 1, every row with a positive vlParcela is written.
                        If cntSelecao.FieldByName("tpPensao").AsInteger = 1 Then
                            LocNaoGravar = True
                        End If
                        If cntSelecao.FieldByName("vlParcela").AsCurrency = 0 Then
                            LocNaoGravar = True
                        End If
                    End If
                End If

            Else
                LocNaoGravar = True
            End If

            ' The running count goes up before the INSERT runs, so it includes a row whose INSERT
            ' then fails.
            If Not LocNaoGravar Then
                LocQtdRegistrosGravados = LocQtdRegistrosGravados + 1

                ' The column list follows the column order of CriaTabelaTemp, and the VALUES below
                ' must follow this list one for one. Adding a field means changing all three
                ' places.
                sql = "Insert into " & parLocTabelaLiquidoTemp

                sql &= " (CdPessoa, "
                sql &= "Nmfuncionario, "
                sql &= "nrCpf, "
                sql &= "dtNascimento, "
                sql &= "cdLotacao,"
                sql &= "cdLocal, "
                sql &= "vlParcela, "
                sql &= "inPago, "
                sql &= "dtCompetencia, "
                sql &= "dtPagamento, "
                sql &= "tpPensao, "
                sql &= "cdBeneficiario, "
                sql &= "inLiquido, "
                sql &= "cdFilial, "
                sql &= "CdMatricula, "
                sql &= "SqContrato, "
                sql &= "dtAdmissao, "
                sql &= "nrAgenciaContaCorrente, "
                sql &= "nrBancoContaCorrente, "
                sql &= "CodigoCompensacao, "
                sql &= "nrContaCorrente, "
                sql &= "dgContaCorrente, "
                sql &= "cdTipoContaCorrente, "
                sql &= "cdCargo, "
                sql &= "CdMunicipio, "
                sql &= "cdUf, "
                sql &= "cdPais, "
                sql &= "cdLogradouro, "
                sql &= "nrSegmento, "
                sql &= "DsComplLogradouro, "
                sql &= "nrEndereco, "
                sql &= "nrInscricao, "
                sql &= "nmFilial, "
                sql &= "nmBanco, "
                sql &= "nmAgencia, "
                sql &= "dgAgencia,"
                sql &= "cdPaisNascimento,"
                sql &= "CdCidadeNascimento,"
                sql &= "SgEstadoNascimento,"
                sql &= "NmPessoa,"
                sql &= "NrCarteiraProf,"
                sql &= "tpSexo,"
                sql &= "nmMae,"
                sql &= "CdEstadoCivil,"
                sql &= "CdRegimeCasamento,"
                sql &= "DsComplemento,"
                sql &= "NrDDD,"
                sql &= "NrFone,"
                sql &= "NrIdentidade, "
                sql &= "NmOrgaoIdentidade,"
                sql &= "SgEstadoIdentidade,"
                sql &= "DtExpedicaoIdentidade,"
                sql &= "NrSerieCarteiraProf,"
                sql &= "DtExpedicaoCartProf,"
                sql &= "cdPaisCarteira, "
                sql &= "SgEstadoCarteira,"
                sql &= "dsEndereco,"
                sql &= "cdBairro,"
                sql &= "cdCep)"
                sql &= " values ("


                ' Numeric fields are concatenated straight from the typed accessors. Text fields
                ' are wrapped in double quotes after supDuplicaAspas, and a few are wrapped in
                ' single quotes with their single quotes doubled.
                sql &= cntSelecao.FieldByName("cdPessoa").AsCurrency
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("nmFuncionario").AsString) & """"
                sql &= "," & cntSelecao.FieldByName("nrCPF").AsCurrency
                ' Dates are written as #mm/dd/yyyy# literals. For example, a birth date on day 5
                ' of month 03 becomes #03/05/yyyy#.
                sql &= ",#" & Format6(cntSelecao.FieldByName("DtNascimento").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                ' This text and inPago are quoted with single quotes, so here the single quotes
                ' are doubled rather than passed through supDuplicaAspas.
                sql &= ",'" & Replace(cntSelecao.FieldByName("cdLotacao").AsString, "'", "''") & "'"
                sql &= "," & cntSelecao.FieldByName("cdlocal").AsInteger
                ' The amount goes through supConverteNumeroFormatoAmericano instead of plain
                ' concatenation, as cdCep does at the end of the list.
                sql &= "," & supConverteNumeroFormatoAmericano(cntSelecao.FieldByName("vlParcela").AsCurrency)
                sql &= ",'" & Replace(cntSelecao.FieldByName("inPago").AsString, "'", "''") & "'"
                sql &= ",#" & Format6(cntSelecao.FieldByName("DtCompetencia").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                sql &= ",#" & Format6(cntSelecao.FieldByName("DtPagamento").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                sql &= "," & cntSelecao.FieldByName("tpPensao").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdBeneficiario").AsInteger
                sql &= "," & cntSelecao.FieldByName("inLiquido").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdFilial").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdMatricula").AsCurrency
                sql &= "," & cntSelecao.FieldByName("Sqcontrato").AsInteger
                sql &= ",#" & Format6(cntSelecao.FieldByName("dtAdmissao").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                sql &= "," & cntSelecao.FieldByName("nrAgenciaContaCorrente").AsInteger
                sql &= "," & cntSelecao.FieldByName("nrBancoContaCorrente").AsInteger
                sql &= "," & cntSelecao.FieldByName("CodigoCompensacao").AsInteger
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NrContaCorrente").AsString) & """"
                sql &= ",""" & supDuplicaAspas(TrataNulo(cntSelecao.FieldByName("dgContaCorrente").AsString, "S")) & """"
                sql &= "," & cntSelecao.FieldByName("cdTipoContaCorrente").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdCargo").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdMunicipio").AsCurrency
                sql &= "," & cntSelecao.FieldByName("cdUF").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdPais").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdLogradouro").AsInteger
                sql &= "," & cntSelecao.FieldByName("nrSegmento").AsInteger
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("DsComplLogradouro").AsString) & """"


                sql &= "," & If(IsNull(cntSelecao.FieldByName("NrEndereco").AsCurrency), 0D, cntSelecao.FieldByName("NrEndereco").AsCurrency)
                sql &= "," & cntSelecao.FieldByName("nrInscricao").AsCurrency
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NmFilial").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("nmBanco").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NmAgencia").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("DgAgencia").AsString) & """"

                sql &= "," & cntSelecao.FieldByName("cdPaisNascimento").AsInteger
                sql &= "," & cntSelecao.FieldByName("cdCidadeNascimento").AsInteger
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("SgEstadoNascimento").AsString) & """"

                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NmPessoa").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NrCarteiraProf").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("tpSexo").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("nmMae").AsString) & """"
                sql &= "," & cntSelecao.FieldByName("CdEstadoCivil").AsInteger
                sql &= "," & If(IsNull(cntSelecao.FieldByName("cdregimecasamento").AsInteger), 0, cntSelecao.FieldByName("cdregimecasamento").AsInteger)
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("DsComplLogradouro").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NrDDD").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NrFone").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NrIdentidade").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("NmOrgaoIdentidade").AsString) & """"
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("SgEstadoIdentidade").AsString) & """"

                ' Both document issue dates become a SQL null when IsDate6 rejects the value,
                ' instead of a # literal.
                If IsDate6(cntSelecao.FieldByName("DtExpedicaoIdentidade").AsDate) Then
                    sql &= ", #" & Format6(cntSelecao.FieldByName("DtExpedicaoIdentidade").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    sql &= ",null"
                End If
                sql &= ",""" & supDuplicaAspas(cntSelecao.FieldByName("nrseriecarteiraprof").AsString) & """"
                If IsDate6(cntSelecao.FieldByName("DTEXPEDICAOCARTPROF").AsDate) Then
                    sql &= ",#" & Format6(cntSelecao.FieldByName("DTEXPEDICAOCARTPROF").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    sql &= ",null"
                End If

                sql &= ", " & cntSelecao.FieldByName("cdPaisCarteira").AsCurrency
                sql &= ", """ & supDuplicaAspas(cntSelecao.FieldByName("SgEstadoCarteira").AsString) & """"
                sql &= ", """ & supDuplicaAspas(cntSelecao.FieldByName("DsEndereco").AsString) & """"
                sql &= ", " & cntSelecao.FieldByName("cdBairro").AsInteger
                sql &= ", " & supConverteNumeroFormatoAmericano(cntSelecao.FieldByName("cdCep").AsCurrency)

                sql &= ")"

                ' A failed INSERT ends the loop. Rows already inserted stay in the table, later
                ' rows are not processed, and glbItemSelect keeps its last value.
                If Not supExecutaSQL(sql, 0, glbDataBaseWorkODBC) Then
                    Exit While
                End If
            End If
            cntSelecao.MoveNext()
            LocPosicao = LocPosicao + 1
            ' Progress is the share of rows processed, not of rows written. For example, after 50
            ' of 200 rows it is 50 * 100 / 200 = 25.
            glbItemSelect = CDbl(LocPosicao * 100) / cntSelecao.Count
        End While

    End Sub

#End Region 'OK

#Region "Monta_SQL"

    ''' <summary>
    ''' Builds the SELECT that GravaTabelaTemp runs. It joins Pessoa, Funcionario, Filial, Liquido,
    ''' Lotacao, Agencia and Banco through WHERE conditions and filters them by the state set in
    ''' Inicializa. funSQLSelecao appends the caller's own selection criteria.
    ''' </summary>
    Public Function funMontaSQLCadastro(locTabelaWork As String, dadosSelecaoFuncionario As Seleciona) As String

        funMontaSQLCadastro = ""
        ' These changes are made before the selection object is passed to funSQLSelecao below, so
        ' that call sees inIncluiDemitidos as "S" and a non-zero organogram.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        ' An organogram of 0 is replaced by BuscaOrganogramaPrincipal. The result is used both for
        ' the lotação mask and for the Lotacao.cdOrganograma filter.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        LocTamanhoMascara = 0
        'Para aproveitar a seleção original do CNAB, temos que acrescentar alguns campos na SQL do cursor

        funMontaSQLCadastro = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, nmAgencia, Pessoa.nrCPF, Pessoa.dtNascimento,"
        funMontaSQLCadastro &= "Pessoa.CdPais, Pessoa.CdUf, Pessoa.CdMunicipio, Pessoa.CdLogradouro, Pessoa.NrSegmento, Pessoa.DsComplLogradouro, Pessoa.NrEndereco, "
        funMontaSQLCadastro &= "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, Funcionario.dtAdmissao, Funcionario.dtRescisao, "
        funMontaSQLCadastro &= "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, 0 as cdBairro, 0 as cdCEP,"
        funMontaSQLCadastro &= "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.dtPagamento, Liquido.tpcalculo, "
        funMontaSQLCadastro &= "Funcionario.CdMatricula, Funcionario.SqContrato, nrIdentidade, NmOrgaoIdentidade, SgEstadoIdentidade, DtExpedicaoIdentidade,"
        funMontaSQLCadastro &= "Filial.nrInscricao, Filial.nmFilial, cdPaisNascimento,CdCidadeNascimento,SgEstadoNascimento,"
        funMontaSQLCadastro &= "Filial.nrInscricao, Filial.nmFilial, NmPessoa,NrCarteiraProf,tpSexo,nmMae,CdEstadoCivil,CdRegimeCasamento,Pessoa.NrDDD,Pessoa.NrFone,"
        funMontaSQLCadastro &= "Funcionario.nrAgenciaContaCorrente, Funcionario.nrBancoContaCorrente, ' ' as dsEndereco,"
        funMontaSQLCadastro &= "Funcionario.nrContaCorrente, Funcionario.dgContaCorrente, Funcionario.cdCargo, NrSerieCarteiraProf, DtExpedicaoCartProf,cdPaisCarteira,SgEstadoCarteira,"
        funMontaSQLCadastro &= "cdTipoContaCorrente, Banco.nmBanco, Agencia.dgAgencia, "
        funMontaSQLCadastro &= "(SELECT CODIGOCOMPENSACAO FROM BANCO_LISTA WHERE ID = BANCO.BancoId) AS CODIGOCOMPENSACAO "

        funMontaSQLCadastro &= "FROM Pessoa, Funcionario, Filial, Liquido, Lotacao, Agencia, Banco "

        funMontaSQLCadastro &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

        funMontaSQLCadastro &= " AND  (Funcionario.CdMatricula = Liquido.cdMatricula"
        funMontaSQLCadastro &= " AND   Funcionario.SqContrato = Liquido.SqContrato)"

        funMontaSQLCadastro &= " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        funMontaSQLCadastro &= " AND   Funcionario.CdFilial = Filial.CdFilial"
        funMontaSQLCadastro &= " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        ' The competence filter is always the first day of the movement month. Any day in month 03
        ' produces #03/01/yyyy# with that date's year.
        funMontaSQLCadastro &= " AND   Liquido.dtCompetencia = #" & Format6(LocDtMovimento, "mm", 0, 0) & "/01/" & Format6(LocDtMovimento, "yyyy", 0, 0) & "#"
        ' Stored type 9 also selects tpCalculo 1 rows. The skip rules in GravaTabelaTemp then tell
        ' the two kinds apart by the row's own tpCalculo.
        If locTpCalculo = 9 Then
            funMontaSQLCadastro &= " AND  Liquido.tpCalculo in(9,1) "

        Else
            funMontaSQLCadastro &= " AND  Liquido.tpCalculo = " & CStr(locTpCalculo)
        End If

        ' Types 8, 9 and 10 narrow the query to one sqHabilitacao, parsed from the stored sequence
        ' with Val.
        If (locTpCalculo = 8) Or (locTpCalculo = 9) Or (locTpCalculo = 10) Then
            funMontaSQLCadastro &= " AND   Liquido.sqHabilitacao = " & Val(LocSqCalculo)
        End If
        ' BETWEEN includes both ends, so payments dated on either bound are selected.
        funMontaSQLCadastro &= " AND   Liquido.dtPagamento between #" & Format6(Me.locDataPagamentoDe, "mm/dd/yyyy", 0, 0) & "#"
        funMontaSQLCadastro &= " AND  #" & Format6(Me.locDataPagamentoAte, "mm/dd/yyyy", 0, 0) & "#"

        'Seleção
        funMontaSQLCadastro &= funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        'Somente Pagto Liquido
        funMontaSQLCadastro &= " AND Funcionario.inPagamentoLiquido in ('B','D')"

        'seleciona um banco só do CNAB :/
        If Val(locCdBanco) > 0 Then
            ' Inicializa stores the bank code as an integer, so zero (or an empty field) selects
            ' every bank.
            funMontaSQLCadastro &= " AND Funcionario.nrBancoContaCorrente = " & Val(locCdBanco)
        End If
        ' The Banco join is added whether or not a bank filter was applied above.
        funMontaSQLCadastro &= " AND Banco.nrBanco = Funcionario.nrBancoContaCorrente"
        If Val(locCdAgencia) > 0 Then
            funMontaSQLCadastro &= " AND Funcionario.nrAgenciaContaCorrente = " & Val(locCdAgencia)
        End If
        ' Agencia is matched on both bank and agency number, because agency numbers alone are not
        ' joined here.
        funMontaSQLCadastro &= " AND (Agencia.nrBanco = Funcionario.nrBancoContaCorrente"
        funMontaSQLCadastro &= " AND Agencia.nrAgencia = Funcionario.nrAgenciaContaCorrente)"

        ' Because tpPensao 1 is excluded here, the tpPensao 1 rules in GravaTabelaTemp only come
        ' into play when it is given a different query.
        funMontaSQLCadastro &= " AND Liquido.tpPensao <> 1"
        ' sqlConta comes from Inicializa; if Inicializa has not run, it is empty and this clause
        ' has no list.
        funMontaSQLCadastro &= " and cdTipoContaCorrente in " & sqlConta

        ' Rows always come grouped by bank and then agency. inOrdemClass "A" adds the employee
        ' name as the next key, before matricula.
        funMontaSQLCadastro &= " ORDER BY Funcionario.nrBancoContaCorrente, Funcionario.nrAgenciaContaCorrente, "

        ' DESC applies only to inLiquido, the last key; every other key sorts ascending.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            funMontaSQLCadastro &= " Pessoa.nmFuncionario,  Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        Else
            funMontaSQLCadastro &= " Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        End If

    End Function

#End Region

#Region "Credito Bloqueado"

    ''' <summary>
    ''' Returns True when a matching, non-cancelled blocked-credit history row still blocks the
    ''' credit. The check only runs when both parCreditoBloqueado and parIgnoraBloqueado are True;
    ''' otherwise it returns False without querying.
    ''' </summary>
    Public Function VerificaCredBloqueado(parCreditoBloqueado As Boolean, parIgnoraBloqueado As Boolean, pardtMovimento As Date, parcdMatricula As Integer, parsqContrato As Int16, parDtCredito As Date, parEmissaoBloq As Int16) As Boolean
        Dim RdoHistoricoCreditoBloqueado As DAORecordset

        VerificaCredBloqueado = False

        ' The recordset is opened on the company database and filtered by competence date,
        ' matricula and contract. Here the competence date is formatted straight from
        ' pardtMovimento.
        If parCreditoBloqueado And parIgnoraBloqueado Then
            If Not supCreateRecordset("SELECT distinct dtFimBloqueio, dtEnvio from HistoricoCreditoBloqueado" & _
                                     " Where DtCompetencia  = #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#" & _
                                     "   and inCancelado = 0" & _
                                     "   and cdMatricula = " & parcdMatricula & _
                                     "   and sqContrato = " & parsqContrato, 0, glbDataBaseEmpresa, _
                                     glbDatabaseEmpresaODBC, 2, _
                                     glbPlataforma, RdoHistoricoCreditoBloqueado) Then
            End If
            ' The first row that meets any condition sets True and stops the scan.
            While Not RdoHistoricoCreditoBloqueado.EOF
                If Not IsDate6(RdoHistoricoCreditoBloqueado("dtFimBloqueio").Value) Then
                    VerificaCredBloqueado = True
                    Exit While
                Else
                    ' A row with an end date counts as blocking when that end date is on or after
                    ' the credit date. Example: an end date after the credit date returns True; an
                    ' earlier end date moves on to the send-date check below.
                    If (IsDate6(parDtCredito)) AndAlso (CDate6(RdoHistoricoCreditoBloqueado("dtFimBloqueio").Value) >= parDtCredito) Then
                        VerificaCredBloqueado = True
                        Exit While
                    End If
                End If
                ' parEmissaoBloq 0 flags rows that have no send date, and 1 flags rows that do.
                ' Any other value skips this check.
                Select Case parEmissaoBloq
                    Case 0
                        'Emitido
                        If (Not IsDate6(RdoHistoricoCreditoBloqueado("dtEnvio").Value)) Then
                            VerificaCredBloqueado = True
                            Exit While
                        End If
                    Case 1
                        If IsDate6(RdoHistoricoCreditoBloqueado("dtEnvio").Value) Then
                            VerificaCredBloqueado = True
                            Exit While
                        End If
                End Select
                RdoHistoricoCreditoBloqueado.MoveNext()
            End While
            RdoHistoricoCreditoBloqueado.Close()
        End If
    End Function

    ''' <summary>
    ''' Sets inPago to "B" on the Liquido rows that match every given key: matricula, contract,
    ''' competence, calculation type, payment date, inLiquido, tpPensao and beneficiary.
    ''' </summary>
    Public Sub AtualizaParcela(parDtPagamento As Date, parcdMatricula As Integer, parsqContrato As Int16, pardtMovimento As Date, ParTpCalculo As Int16, parinLiquido As Int16, partpPensao As Int16, parCdBeneficiario As Int16, parsqcalculo As String)
        Dim cntLiquido As New clsContainer
        Dim sql As String

        ' supDuplicaAspas is applied to the constant "B", so the statement always carries the
        ' double-quoted letter B.
        sql = "UPDATE Liquido set inPago = """ & supDuplicaAspas("B") & """"
        sql &= " Where CdMatricula = " & parcdMatricula
        sql &= " AND SqContrato = " & parsqContrato
        ' The competence date is built by putting "01/" in front of the movement date before
        ' converting it with CDate6 and formatting it as #mm/dd/yyyy#.
        sql &= " and dtCompetencia = #" & Format6(CDate6("01/" & pardtMovimento), "mm/dd/yyyy", 0, 0) & "#"
        sql &= " AND TpCalculo = " & ParTpCalculo
        ' The sqHabilitacao filter is added when the stored type is 8 or 9, or when the type
        ' passed in is 10.
        If (locTpCalculo = 8) Or (locTpCalculo = 9) Or (ParTpCalculo = 10) Then
            sql &= " AND sqHabilitacao = " & CStr(Val(parsqcalculo))
        End If
        sql &= " and dtPagamento = #" & Format6(parDtPagamento, "mm/dd/yyyy", 0, 0) & "#"
        sql &= " and inLiquido = " & parinLiquido
        sql &= " and tpPensao = " & partpPensao
        sql &= " and cdBeneficiario = " & parCdBeneficiario

        cntLiquido.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
    End Sub

    ''' <summary>
    ''' When the credit is blocked and not being ignored, this stamps parDtCredito as the send date
    ''' on the history rows for the contract and competence. It then marks the installment paid
    ''' through AtualizaParcela unless parAtualiza is True.
    ''' </summary>
    Public Sub AtualizaParcelaBloqueado(parDtPagamento As Date, parcdMatricula As Integer, parsqContrato As Int16, pardtMovimento As Date, ParTpCalculo As Int16, parinLiquido As Int16, partpPensao As Int16, parCdBeneficiario As Int16, parsqcalculo As String, parCreditoBloqueado As Boolean, parIgnoraBloqueado As Boolean, parDtCredito As Date, parAtualiza As Boolean)
        ' This is the case that VerificaCredBloqueado skips: blocked with parIgnoraBloqueado
        ' False.
        If parCreditoBloqueado And Not parIgnoraBloqueado Then
            ' The UPDATE has no inCancelado condition, so cancelled history rows for the same
            ' contract and competence get the send date as well.
            glbSQL = "UPDATE HistoricoCreditoBloqueado set dtEnvio = #" & Format6(parDtCredito, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL &= " Where CdMatricula = " & parcdMatricula
            glbSQL &= " AND SqContrato = " & parsqContrato
            glbSQL &= " and dtCompetencia = #" & Format6(CDate6("01/" & pardtMovimento), "mm/dd/yyyy", 0, 0) & "#"
            '
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                                     glbDatabaseEmpresaODBC, 4, _
                                     glbPlataforma) Then
            End If
            ' The installment is marked only when Err.Number shows no pending VB error after the
            ' history update.
            If Err.Number = 0 AndAlso parAtualiza = False Then
                AtualizaParcela(parDtPagamento, parcdMatricula, parsqContrato, pardtMovimento, ParTpCalculo, parinLiquido, partpPensao, parCdBeneficiario, parsqcalculo)
            End If
        End If
    End Sub

#End Region

#Region "Diversos"

    ''' <summary>
    ''' Returns True only when the rescission history of the contract has "S" in InPagtoJuntoFolha,
    ''' compared without regard to case. A failed query or no matching row returns False.
    ''' </summary>
    Public Function VerificaPagJuntoFolha(cdMatricula As Integer, sqContrato As Integer) As Boolean
        Dim RdoContratoLocal As DAORecordset
        Dim L_inPagtoJuntoFolha As String = ""

        ' The statement is built in the shared glbSQL, which AtualizaParcelaBloqueado also
        ' overwrites, so its text does not survive between calls.
        glbSQL = "select top 1 InPagtoJuntoFolha "
        glbSQL &= " From  historicorescisao"
        glbSQL &= " , liquido , Funcionario"
        glbSQL &= " Where historicorescisao.cdMatricula = Funcionario.cdMatricula And historicorescisao.sqContrato = Funcionario.sqContrato"
        ' Only rescission records that have a tpCalculo 1 Liquido row in the same month and year
        ' as the rescission payment date are considered.
        glbSQL &= " AND liquido.cdmatricula  = historicorescisao.cdmatricula and liquido.sqcontrato  = historicorescisao.sqcontrato  and liquido.tpcalculo = 1"
        glbSQL &= " and ( month(liquido.dtcompetencia) = MONTH(historicorescisao.dtpagtorescisao)"
        glbSQL &= "      and YEAR(liquido.dtcompetencia) = year(historicorescisao.dtpagtorescisao) ) "
        glbSQL &= " AND FUNCIONARIO.CDMATRICULA = " & cdMatricula & " AND FUNCIONARIO.SQCONTRATO = " & sqContrato

        ' When supCreateRecordset fails, the function returns False at once without reading any
        ' rows.
        If Not supCreateRecordset(glbSQL, 0, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, 2, _
                            glbPlataforma, _
                            RdoContratoLocal) Then
            VerificaPagJuntoFolha = False
            Exit Function
        End If

        ' With no rows, the value stays at its initial empty text, which is not "S", so the result
        ' is False.
        If Not RdoContratoLocal.EOF Then
            L_inPagtoJuntoFolha = RdoContratoLocal("inPagtoJuntoFolha").Value
        End If

        ' ToUpper makes "s" and "S" both count as True.
        If L_inPagtoJuntoFolha.ToUpper() = "S" Then
            VerificaPagJuntoFolha = True
        Else
            VerificaPagJuntoFolha = False
        End If
    End Function

#End Region

End Class
