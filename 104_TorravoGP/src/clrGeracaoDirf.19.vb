Imports GP.Comum
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6StringMethods

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

#Region "Definição das Variaveis"

#End Region

#Region "Variaveis auxiliares"
    ' Criada para outros programas
    ' Armazena uma linha do arquivo de DIRF a ser gravada
    ' Posição na coleção da empresa a ser processada
    ' Variável global de acesso geral
    ' Criada para outros programas
    ' Tabela Criada para outros programas
    ' Criada para outros programas
    ' Criada para outros programas
    ' Criada para outros programas
    ' Utilizada para verificar se o funcionário possui plano de saude
    ' Criada para outros programas
    ' Array para fazer acumulo de valores mensais do identificador ´RIMOG´
    ' Auxiliar para verificar se Identificador RTRT ja foi impresso
    ' Criada para outros programas
    ' Criada para outros programas
    ' Auxiliar para verificar o ultimo cpf que foi gravado o BPFDEC
    ' Criada para outros programas
    ' Array com CPF de funcionários
    ' Auxiliar para verificação se PCFNC foi gerado
    ' Criada para outros programas
    ' Auxiliar para verificação se PFA foi gerado
    ' Criada para outros programas
    ' Armazena data da molestia do funcionário
    ' Guarda o ultimo Identificador BPFDEC gerado
    ' Criada para outros programas

#Region "Bordero"

    ''' <summary>
    ''' Writes the declarant DECPJ line. The set of fields depends on glfAnoBase, so a change in
    ''' one year's rule shifts every later field.
    ''' </summary>
    Private Sub MontaIdentificadorDECPJ()
        Dim wviEmpresa, wviFuncionario As Short
        Dim wvarSQL, wvarCdMatricula, wvarSqcontrato As String
        Dim rsRegistro As DAORecordset
        glfPlanoSaude = False
        'Sequência do registro
        glfLinhaBordero = "DECPJ"
        glfLinhaBordero += "|"
        'CNPJ 8 Inteiros LIMPAR CARACTERES ESPECIAIS '.' '-' '/'
        glfLinhaBordero += Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)
        glfLinhaBordero += "|"
        'Razão Social 150 Caracteres
        glfLinhaBordero += Left(Trim(snpEmpresa("nmEmpresa").Value), 150)
        glfLinhaBordero += "|"
        'Código da natureza jurídica 1 Inteiro
        glfLinhaBordero &= snpInstalacaoDirf("TpNaturezaDeclarante").Value
        glfLinhaBordero += "|"
        'CPF do responsável 11 Inteiros Limpar caracteres especiais . - 
        glfLinhaBordero += Format6(snpInstalacaoDirf("nrCPF").Value, "00000000000", 0, 0)
        glfLinhaBordero += "|"
        'Situação especial (1-espolio, 2-cisao parcial, 3 - incorporação/fusão, 4-extinção) 1 Inteiro
        'Alterado 17/10/2018
        glfLinhaBordero += "N"
        glfLinhaBordero += "|"
        'Separador de registros (“*” ou “N”) 1 Inteiro
        'Modificado utilizando orientações do documento sobre o novo leiaute do Bordero de 2020
        'Conforme e-mail de 17/03/2020
        glfLinhaBordero += "N"
        glfLinhaBordero += "|"
        glfLinhaBordero += "N"
        glfLinhaBordero += "|"
        glfLinhaBordero += "N"
        glfLinhaBordero += "|"

        ' Verifica se existe funcionário com plano de saúde
        For wviEmpresa = 1 To UBound6(glfArrayEmpresaAgrupada, 1)
            If glfArrayEmpresaAgrupada(wviEmpresa) <> glfCdEmpresaOutra Then
                glfCdEmpresaOutra = glfArrayEmpresaAgrupada(wviEmpresa)
                AbreEmpresaProcessa()
            End If

            ' 17/05/2009
            ' Verifica se existe funcionário com plano de saúde
            wvarSQL = "Select top 1 * from FichafinanceiraPlanoSaudeBenef " _
                    & "where year(dtMesAno) =  " & glfAnoBase

            ' If the recordset cannot be created, the DECPJ line is never written.
            If Not supCreateRecordset(wvarSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rsRegistro) Then Exit Sub

            Try
                If Not rsRegistro.EOF Then
                    ' Marca que a empresa possui funcionário com plano de saúde
                    glfPlanoSaude = True
                End If
            Finally
                rsRegistro.Close()
            End Try
        Next wviEmpresa

        ' Verifica se Aplicação deve Imprimir Topico 7
        heParaimprimirTopico7 = VerificarSeAplicacaoImprimirTopico7(glfAnoBase)

        ' 17/05/2009
        ' Verifica se existe funcionário com plano de saúde
        If glfPlanoSaude And heParaimprimirTopico7 Then
            ' Aponta que existe funcionário com plano de sáude
            glfLinhaBordero += "S"
        Else
            ' S needs both a health-plan record and the topic 7 check.
            glfLinhaBordero += "N"
        End If

        ' Utilizado para montar string com código da matricula
        '--------------------------------------------------
        wvarCdMatricula = ""
        wvarSqcontrato = ""
        '--------------------------------------------------
        ' Verifica de veio selecao de matricula
        If UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then
            For wviFuncionario = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                wvarCdMatricula = wvarCdMatricula & dadosSelecaoFuncionario.SelecaoMatricula(wviFuncionario).cdMatricula & ","
                wvarSqcontrato = wvarSqcontrato & dadosSelecaoFuncionario.SelecaoMatricula(wviFuncionario).Sqcontrato & ","
            Next wviFuncionario
        End If

        '--------------------------------------------------
        ' 08/08/2014
        If glfAnoBase >= 2012 And glfAnoBase <= 2015 Then
            wvarSQL = "Select top 1 coalesce((vlmes1 + VlMes2 + VlMes3 + VlMes4 + VlMes5 + VlMes6 + VlMes7 + VlMes8 + VlMes9 + VlMes10 + VlMes11 + VlMes12 + VlMes13), 0) as valor "
            wvarSQL = wvarSQL & " from " & glfNomeTabelaDirf
            wvarSQL = wvarSQL & " WHERE cdTipoRegistro = 'RIVC'"
            wvarSQL = wvarSQL & " Union"
            wvarSQL = wvarSQL & " Select top 1 coalesce(vlDirfAcerto, 0) as valor  from DIRFACERTO"
            wvarSQL = wvarSQL & " Where dtAnoBase = " & glfAnoBase
            wvarSQL = wvarSQL & " and cdTopico = 4 and cdSubTopico = 9"
            wvarSQL = wvarSQL & " and vlDirfAcerto > 0"

            '02/09/2015
            If wvarCdMatricula <> "" And wvarSqcontrato <> "" Then
                ' The trailing comma is cut, so "12,15," becomes "12,15". The filter is added
                ' after the UNION and therefore limits only the DIRFACERTO select.
                wvarSQL = wvarSQL & " and cdMatricula in (" & Left(wvarCdMatricula, Len6(wvarCdMatricula) - 1) & ") and sqContrato in (" & Left(wvarSqcontrato, Len6(wvarSqcontrato) - 1) & ")"
            End If
            If Not supCreateRecordset(wvarSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rsRegistro) Then Exit Sub
            '02/09/2015
            glfLinhaBordero = glfLinhaBordero & "|"
            Try
                If Not rsRegistro.EOF Then
                    glfLinhaBordero = glfLinhaBordero & "S"
                Else
                    glfLinhaBordero = glfLinhaBordero & "N"
                End If
            Finally
                rsRegistro.Close()
            End Try
        End If
        '--------------------------------------------------

        'Branco no padrão utilizado pela Receita Federal.
        glfLinhaBordero = glfLinhaBordero & "|"

        'Regras por ano base
        If glfAnoBase < 2018 Then
            'tipo de declaração . Só existe N - Normal 1 Inteiro
            If optRetificacao.Value Then
                ' A correction in base year 2014 or earlier writes no declaration-type field
                ' at all, not even its separator.
                If glfAnoBase > 2014 Then
                    glfLinhaBordero = glfLinhaBordero & "N"
                    glfLinhaBordero = glfLinhaBordero & "|"
                End If
            Else
                'tipo de declaração . Só existe N - Normal 1 Inteiro
                ' Alterado em 06/10/2018
                glfLinhaBordero = glfLinhaBordero & "N"
                glfLinhaBordero = glfLinhaBordero & "|"
            End If
        End If

        'veio da modificação substituição de empresa
        If glfAnoBase >= 2017 Then
            ' From 2017 this is S when the work table holds any third-party row of entity type
            ' 2 or 3.
            wvarSQL = "Select TOP 1 * FROM " & glfNomeTabela & " WHERE sqContrato = 9999 and tpEntidade in (2,3)"
            If Not supCreateRecordset(wvarSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rsRegistro) Then Exit Sub
            Try
                If Not rsRegistro.EOF Then
                    glfLinhaBordero = glfLinhaBordero & "S"
                Else
                    glfLinhaBordero = glfLinhaBordero & "N"
                End If
            Finally
                rsRegistro.Close()
            End Try

            glfLinhaBordero = glfLinhaBordero & "|"
        End If

        If glfAnoBase >= 2018 Then
            ' Any value other than 0 counts as S.
            glfLinhaBordero = glfLinhaBordero & If(snpInstalacaoDirf("inFundacaoDireitoPrivado").Value = 0, "N", "S") & "|"
        End If

        ' Aponta que não é consultório
        glfLinhaBordero = glfLinhaBordero & "N"
        glfLinhaBordero = glfLinhaBordero & "|"
        ' The line ends with an empty field followed by a closing pipe.
        glfLinhaBordero = glfLinhaBordero & "|"
        FilePrintLine6(1, glfLinhaBordero)
    End Sub
    ''' <summary>
    ''' Writes IDREC with the revenue code. The code is left empty when it is not new.
    ''' </summary>
    Private Sub MontaIdentificadorIDREC(parIdentificador As String)

        glfLinhaBordero = "IDREC"
        glfLinhaBordero += "|"
        ' sqContrato 9999 marks company or third-party rows, the same marker the DECPJ query
        ' uses.
        If snpDirf("sqContrato").Value = 9999 Then
            ' Ponto 1
            If parIdentificador = "RTRT" Then
                ' glfCdDIRFGeradoArquivo holds the last code written, so codes must arrive in
                ' ascending order. A code that is not greater leaves the field empty and the
                ' line reads "IDREC||".
                If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                    glfCodigoDIRFEE = snpDirf("cddirf").Value
                    glfLinhaBordero = glfLinhaBordero & Format6(glfCodigoDIRFEE, "0000", 0, 0)
                    glfCdDIRFGeradoArquivo = glfCodigoDIRFEE
                End If
            ElseIf parIdentificador = "" Then
                If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                    glfLinhaBordero = glfLinhaBordero & Format6(snpDirf("cddirf").Value, "0000", 0, 0)
                    glfCodigoDIRFEE = snpDirf("cddirf").Value
                    glfCdDIRFGeradoArquivo = glfCodigoDIRFEE
                End If
            End If
        Else
            If parIdentificador = "RTRT" Then
                ' Uses <= rather than <, so the same employee code can be written again.
                If glfCdDIRFGeradoArquivo <= glfCodigoDIRFFunc Then
                    glfLinhaBordero = glfLinhaBordero & Format6(glfCodigoDIRFFunc, "0000", 0, 0)
                    glfCdDIRFGeradoArquivo = glfCodigoDIRFFunc
                End If
            End If
        End If

        glfLinhaBordero = glfLinhaBordero & "|"
        FilePrintLine6(1, glfLinhaBordero)

    End Sub

    Private Sub MontaIdentificadorVPEIM()
        glfLinhaBordero = "VPEIM"
        glfLinhaBordero = glfLinhaBordero & "|"
        'CPF Fixo
        glfLinhaBordero = glfLinhaBordero & Format6(snpDirf("nrCPF").Value, "00000000000000", 0, 0)
        glfLinhaBordero = glfLinhaBordero & "|"
        'Nome
        glfLinhaBordero = glfLinhaBordero & Left(Trim(snpDirf("nmFuncionario").Value), 150)
        glfLinhaBordero = glfLinhaBordero & "|"
        FilePrintLine6(1, glfLinhaBordero)
    End Sub
    Private Sub MontaIdentificadorBPFDEC()
        Dim wvarDataMolestia As String

        wvarDataMolestia = ""

        glfLinhaBordero = "BPFDEC"
        glfLinhaBordero = glfLinhaBordero & "|"
        'CPF Fixo
        glfLinhaBordero = glfLinhaBordero & Format6(snpDirf("nrCPF").Value, "00000000000", 0, 0)
        glfLinhaBordero = glfLinhaBordero & "|"
        'Nome
        glbItemSelect = CStr(snpDirf("nmFuncionario").Value)
        glbItemSelect = CStr(funTiraAcentuacao(CStr(glbItemSelect)))
        glbItemSelect = Trim(LimpaDados(CStr(glbItemSelect), 1))
        TrocaCaracteres(".", " ")
        TrocaCaracteres(".", " ")
        ' The name is cut to 60 characters here, while BPJDEC allows 150.
        glfLinhaBordero = glfLinhaBordero & Left(Trim(CStr(glbItemSelect)), 60)
        glfLinhaBordero = glfLinhaBordero & "|"

        'verificando a data de molestia grave
        wvarDataMolestia = funBuscaDataLaudoMolestiaGrave()
        glfDataMolestia = ""
        If wvarDataMolestia <> "" Then
            glfDataMolestia = Format6(wvarDataMolestia, "YYYYMMDD", 0, 0)
            glfLinhaBordero = glfLinhaBordero & glfDataMolestia & "|"
        Else
            glfLinhaBordero = glfLinhaBordero & "|"
        End If
        'Trocado por sim o plano de saude

        ' Desnecessário no Formato Bordero
        glfLinhaBordero = glfLinhaBordero & "N|"
        ' Desnecessário no Formato Bordero
        glfLinhaBordero = glfLinhaBordero & "N|"

        'Teste para que não seja gravado BPFDEC duplicado
        If glfUltimoBPFDEC <> glfLinhaBordero Then
            FilePrintLine6(1, glfLinhaBordero)
            glfUltimoBPFDEC = glfLinhaBordero

            'Acumula CPF
            ReDim Preserve glfArrayCPF(UBound6(glfArrayCPF, 1) + 1)
            glfArrayCPF(UBound6(glfArrayCPF, 1)) = snpDirf("nrCPF").Value
        End If

    End Sub

    ''' <summary>
    ''' Writes one value line for parIdentificador. Before it, this writes the recipient line
    ''' (BPFDEC or BPJDEC) or the dependent and alimony lines (INFPC or INFPA) when they are
    ''' needed.
    ''' </summary>
    Private Sub MontaIdentificadorValoresMensais(parIdentificador As String, parValores() As Double)
        Dim rsRegistro As DAORecordset
        Dim TpEntidade As Short
        Dim wvarArray() As String

        ' Index 0 of parValores is never read: 1 to 12 are the months and 13 is the thirteenth
        ' field. When every value from index 1 on is zero or negative, nothing is written, and
        ' an RTRT call clears the RTRT flag so the next recipient gets its BPFDEC.
        If parValores.Skip(1).All(Function(v) v <= 0) Then
            If parIdentificador = "RTRT" Then
                glfTemIdentificadorRTRT = False
            End If
        ElseIf parIdentificador = "RIL96" Or parIdentificador = "RIPTS" Then
            glfLinhaBordero = parIdentificador
            ' The total is written in cents with at least three digits. For example 10.5 plus
            ' 2.25 gives "1275".
            glfLinhaBordero += "|" & (parValores.Skip(1).Sum() * 100).ToString("000") & "|"
            FilePrintLine6(1, glfLinhaBordero)
        ElseIf parIdentificador = "RIO" Then
            ' RIO also needs its recipient line first unless it follows RTRT.
            If Not glfTemIdentificadorRTRT Then MontaIdentificadorBPFDEC()
            glfLinhaBordero = parIdentificador
            glfLinhaBordero += "|" & (parValores.Skip(1).Sum() * 100).ToString("000") & "|"


            ' Only the first printable RIO subtopic of the base year is used. Its description
            ' is cut to 60 characters, and "Outros" is written when there is none.
            If Not supCreateRecordset("SELECT natopico" & vbNewLine _
                    & $"                FROM dirftopico{vbNewLine}" _
                    & $"                WHERE dtAnoBase = {glfAnoBase}{vbNewLine}" _
                    & $"                {vbTab}AND cdTipoRegistro = 'RIO'{vbNewLine}" _
                    & $"                {vbTab}AND inImpressao = 'S'{vbNewLine}" _
                    & $"                {vbTab}AND cdSubTopico > 0", 0, glbDatabase, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rsRegistro) Then Exit Sub

            Try
                If Not rsRegistro.EOF Then
                    glfLinhaBordero += Left(Trim(rsRegistro("naTopico").Value), 60)
                Else
                    glfLinhaBordero += "Outros"
                End If

            Finally
                rsRegistro.Close()
            End Try
            glfLinhaBordero += "|"
            FilePrintLine6(1, glfLinhaBordero)
        Else
            If snpDirf("sqContrato").Value = 9999 Then
                If parIdentificador = "RTRT" Then
                    TpEntidade = 0
                    If OptSelecionarTerceirosi0.Value Then
                        TpEntidade = TrataNulo(BuscaDescricao("EntidadeExterna", snpDirf("cdMatricula").Value, "cdEntidade", "tpInscricao", ""), "V")
                    ElseIf OptSelecionarTerceirosi1.Value Then
                        TpEntidade = TrataNulo(BuscaDescricao("EntidadeExternaOutros", snpDirf("cdMatricula").Value, "cdEntidade", "tpInscricao", ""), "V")
                    End If

                    ' If the option-selected table gives no type, funBuscaEntidadeExternaCP is
                    ' tried next.
                    If TpEntidade = 0 Then
                        TpEntidade = funBuscaEntidadeExternaCP(snpDirf("cdMatricula").Value)
                    End If


                    ' A number above 11 digits can only be a CNPJ, so it gets BPJDEC. An
                    ' entity of type 1 also gets BPJDEC.
                    If snpDirf("nrCPF").Value > 99999999999 Or TpEntidade = 1 Then
                        MontaIdentificadorBPJDEC()
                    Else
                        MontaIdentificadorBPFDEC()
                    End If
                Else
                    ' No recipient line is written here. TpEntidade is only needed for the
                    ' RTPO rule further down.
                    TpEntidade = 0
                    If OptSelecionarTerceirosi0.Value Then
                        TpEntidade = TrataNulo(BuscaDescricao("EntidadeExterna", snpDirf("cdMatricula").Value, "cdEntidade", "tpInscricao", ""), "V")
                    ElseIf OptSelecionarTerceirosi1.Value Then
                        TpEntidade = TrataNulo(BuscaDescricao("EntidadeExternaOutros", snpDirf("cdMatricula").Value, "cdEntidade", "tpInscricao", ""), "V")
                    End If
                    '121023
                    If TpEntidade = 0 Then
                        TpEntidade = funBuscaEntidadeExternaCP(snpDirf("cdMatricula").Value)
                    End If
                End If
            Else
                ' For employee rows, BPFDEC comes first for RTRT, after any non-RTRT line, or
                ' for the last generated CPF. Repeats are dropped inside
                ' MontaIdentificadorBPFDEC.
                If parIdentificador = "RTRT" Or Not glfTemIdentificadorRTRT Or glfUltimoCPFGerado = snpDirf("nrCPF").Value Then MontaIdentificadorBPFDEC()
            End If
            ' This is set only after the BPFDEC decision above, so the next call sees whether
            ' the previous value line was RTRT.
            glfTemIdentificadorRTRT = parIdentificador = "RTRT"

            If glfAnoBase >= 2016 Then
                'PCFNC - DEPENDENTES
                If (parIdentificador = "RTPP" Or parIdentificador = "RTFA" Or parIdentificador = "RTSP" Or parIdentificador = "RTEP" _
                Or parIdentificador = "ESPP" Or parIdentificador = "ESFA" Or parIdentificador = "ESSP" Or parIdentificador = "ESEP") And Not glfTemIdentificadorRTINFPC Then
                    ' INFPC and INFPA take the place of the value line. Exit Sub skips the
                    ' monthly values for this call while the flag is not set.
                    MontaIdentificadorINFPC("INFPC", parIdentificador)
                    Exit Sub
                End If

                If (parIdentificador = "RTPA" Or parIdentificador = "ESPA") And Not glfTemIdentificadorRTINFPA Then
                    MontaIdentificadorINFPA("INFPA", parIdentificador)
                    Exit Sub
                End If
            End If

            ' RTPO is never written for an entity of type 1. RIMOG is skipped when the last
            ' BPFDEC found no moléstia date.
            If Not (TpEntidade = 1 And parIdentificador = "RTPO") Then

                ' Verifica se verbas são as da molestia grave e se tem molestia grave no mês
                If Not (glfDataMolestia = "" And parIdentificador = "RIMOG") Then

                    glfLinhaBordero = parIdentificador

                    ' A zero month becomes an empty field. Other months are written in cents
                    ' with at least three digits, for example 1500.5 becomes "150050" and 0.05
                    ' becomes "005".
                    wvarArray = parValores.Skip(1).Take(12).Select(Function(v) If(v = 0, "", CLng(v * 100).ToString("000"))).ToArray
                    glfLinhaBordero += "|" & Join(wvarArray, "|") & "|"

                    ' Caso a Molestia seja analisada como de Rendimentos sujeito a tributação Exclusiva Isento e Não Ténha rendimentos sujeitos a tributação mensal
                    If parValores(13) > 0 Then
                        ' Procura em um arrey os meses do ano, para verificar se teve rendimento tributavel, ai se tiver Preenche com zeros os 12 meses
                        If glfVlMolestiaGrave.Any(Function(v) v > 0) And glfDataMolestia <> "" And parIdentificador = "RTRT" Then
                            ' The thirteenth field is written as "000" while the real amount
                            ' is kept in glfVlMolestiaGrave(13).
                            glfLinhaBordero += "000"
                            glfVlMolestiaGrave(13) = parValores(13)
                            ' caso não tenha rendimento tributavel não preenche o valor da molestia grave
                            If parValores.Skip(1).Take(12).All(Function(v) v <= 0) Then
                                ' Leaves before FilePrintLine6, so the whole line is dropped
                                ' when no month has a positive value.
                                Exit Sub
                            End If
                        Else
                            glfLinhaBordero += CLng(parValores(13) * 100).ToString("000")
                        End If
                    End If

                    glfLinhaBordero += "|"
                    FilePrintLine6(1, glfLinhaBordero)

                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Writes the company recipient line. The number is padded to 14 digits.
    ''' </summary>
    Private Sub MontaIdentificadorBPJDEC()
        glfLinhaBordero = "BPJDEC"
        glfLinhaBordero = glfLinhaBordero & "|"
        'CNPJ Fixo
        glfLinhaBordero = glfLinhaBordero & Format6(snpDirf("nrCPF").Value, "00000000000000", 0, 0)
        glfLinhaBordero = glfLinhaBordero & "|"
        'Nome
        glbItemSelect = CStr(snpDirf("nmFuncionario").Value)
        glbItemSelect = CStr(funTiraAcentuacao(CStr(glbItemSelect)))
        glbItemSelect = Trim(LimpaDados(CStr(glbItemSelect), 0))
        TrocaCaracteres(".", " ")
        TrocaCaracteres(".", " ")
        ' Cut to 150 characters, the limit used for company names.
        glfLinhaBordero = glfLinhaBordero & Left(Trim(CStr(glbItemSelect)), 150)
        glfLinhaBordero = glfLinhaBordero & "|"

        FilePrintLine6(1, glfLinhaBordero)
    End Sub

#End Region


#End Region
End Class
