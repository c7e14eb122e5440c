' Builds one fixed-width text record per pensioner for an export file, from the pensioner's
' recordset row plus lookups on the holder (titular), the employer and the pension registers.
' GravaPensionista is the entry point: it stores the competence date and calculation type, asks
' clsCalbefenUtil for the pensioner's amount, and builds a record only when that amount is
' non-zero, choosing the layout by file type. Type 1 goes through AdicionarInfoFuncionario, which
' loads the holder into the shared snpWork recordset and closes it at the end. Any other type goes
' through InfoDependenteLayout2012, which reads snpWork and the class-level snpFuncionario field,
' and also appends the record to locPensionista. Each builder leaves its result in locRegistro,
' which GravaPensionista returns.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Friend Class clsPensionistas

    ''' <summary>
    ''' Pensioner amount for the current call, passed to ApuraVLPensionista and later written into
    ''' the record as whole cents.
    ''' </summary>
    Private locValor As Decimal
    Private locTpCalculo As Short
    ''' <summary>
    ''' Counts the calls whose amount was non-zero; it is kept across calls for the life of the
    ''' instance.
    ''' </summary>
    Private LocTotalPensionista As Short
    Private locLiquido As Short
    Private locNome As String = ""
    ''' <summary>
    ''' Dependent birth dates appended at the end of each layout-2012 record; a value of "0" is
    ''' written as ten spaces instead of a date.
    ''' </summary>
    Private locDtNascimentoCacula As String = ""
    Private locDtNascimentoCaculaInvalido As String = ""
    Private locDtCompetencia As String = ""
    Private snpFuncionario As DAORecordset
    Private snpFicha As DAORecordset
    ''' <summary>
    ''' Shared helper that supplies the amount, the mass codes, the career lookup, the readjustment
    ''' percentage, the contribution and the dependent reading.
    ''' </summary>
    Private locCalbefenUtil As New clsCalbefenUtil
    ''' <summary>
    ''' Collects every layout-2012 record, one array slot per record built.
    ''' </summary>
    Private locPensionista() As String
    ''' <summary>
    ''' Record being built; GravaPensionista clears it before choosing a layout and returns it
    ''' afterwards.
    ''' </summary>
    Private locRegistro As String = ""

    ''' <summary>
    ''' Returns the record for one pensioner row. When the computed amount is zero, the function
    ''' result is never assigned, so the caller gets Nothing.
    ''' </summary>
    Public Function GravaPensionista(snpFuncionario As DAORecordset, tpCalculo As Short, CboTipoArquivo As Short, LocInQuebra As Short,
                                 locRetorno As Short, DtCompetencia As String, LocMascara As String) As String

        locDtCompetencia = DtCompetencia
        locTpCalculo = tpCalculo
        'Verifica se o contrato em questão tem remuneração

        locCalbefenUtil.ApuraVLPensionista(snpFuncionario, CboTipoArquivo, locValor, locTpCalculo, locDtCompetencia)
        ' locValor is assigned nowhere else in this class, so this test reads whatever
        ' ApuraVLPensionista left in it; a zero amount skips the row and leaves the total
        ' unchanged.
        If locValor <> 0 Then
            LocTotalPensionista += 1
            locRegistro = ""

            ' File type 1 uses the layout with the mass composition code; every other value uses
            ' the 2012 layout, which has the pension flag in that place.
            If CboTipoArquivo = 1 Then
                Call AdicionarInfoFuncionario(snpFuncionario)
            Else
                ' If the type-1 builder exits early or finds no holder, locRegistro stays as the
                ' empty string set just above, and that is what gets returned.
                Call InfoDependenteLayout2012()
            End If
            GravaPensionista = locRegistro
        End If
    End Function

    ''' <summary>
    ''' Fills locRegistro with the type-1 record. The holder is looked up by the row's
    ''' cdMatriculaTitular and sqContratoTitular into the shared snpWork. If the query cannot be
    ''' opened, the sub returns before anything is built.
    ''' </summary>
    Public Sub AdicionarInfoFuncionario(snpFuncionario As DAORecordset)

        glbSQL = "SELECT nrCpf,nmFuncionario, cdMatricula, sqContrato, TpSexo, DtNascimento, dtAdmissao, nrPis FROM Pessoa, Funcionario"
        glbSQL += " WHERE (Pessoa.cdPessoa = Funcionario.cdPessoa)"
        glbSQL += " AND Funcionario.cdMatricula = " & snpFuncionario("cdMatriculaTitular").Value
        glbSQL += " AND Funcionario.sqContrato = " & snpFuncionario("sqContratoTitular").Value

        Dim snpFichaCadastro As DAORecordset

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Torravo_Recordset, glbPlataforma, snpWork) = False Then
            Exit Sub
        End If

        Dim CodRegistro = ""
        Dim nmEmpresa = ""
        Dim tpInscEmpregador = ""
        Dim nrInscEmpregador = ""
        Dim tpUnidade = ""
        Dim tpInscOrgaoPagador = ""
        Dim nrInscrOrgaoPagador = ""
        Dim sqMatricula = ""
        Dim nrCpfFuncionario = ""
        Dim nrPis = ""
        Dim nrCpfPensionista = ""
        Dim inCondPensionista = ""
        Dim dtNascimento = ""
        Dim dtOposFolhaPensao = ""
        Dim vlDevido = ""
        Dim vlContribuicao = ""
        Dim CodRubrica = ""
        Dim pcAumentoReajuste = ""
        Dim Massa = ""
        Dim qtApossentados = ""
        Dim inValidez = ""
        Dim codTipoPensionista = ""

        If snpWork.EOF = False Then

            ' The record code and the mass field come from the helper; Massa depends on the row's
            ' massa2 column.
            CodRegistro = locCalbefenUtil.BuscarComposicaoMassa1()
            Massa = locCalbefenUtil.BuscarComposicaoMassa2(snpFuncionario("massa2").Value)

            'nrInscEmpregador
            nrInscEmpregador = String6(14, "0")
            ' The field defaults to fourteen zeros and is replaced by the employer inscription
            ' padded on the left, e.g. 123456789 becomes 00000123456789.
            glbSQL = "SELECT nrInscricao From GPview_eSocial_EmpresaFuncionario WHERE cdMatricula = " & snpFuncionario("cdMatriculaTitular").Value & " AND cdEmpresa = " & glbCdEmpresa
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
                nrInscEmpregador = Format6(snpFichaCadastro("nrInscricao").Value, "00000000000000", 0, 0)
                snpFichaCadastro.Close()
            End If

            'nmEmpresa
            nmEmpresa = String6(20, " ")
            ' The field defaults to twenty spaces; the query itself already cuts the company name
            ' to 20 characters.
            glbSQL = "SELECT substring(NmEmpresa, 1, 20) as nmEmpresa From GPview_eSocial_Empresa WHERE cdEmpresa = " & glbCdEmpresa
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
                nmEmpresa = Format6(snpFichaCadastro("nmEmpresa").Value, String6(20, " "), 0, 0)
                snpFichaCadastro.Close()
            End If

            tpInscEmpregador = "1"  'eSocial: 1=cnpj.
            tpUnidade = "1"
            tpInscOrgaoPagador = "7"

            'tpInscOrgaoPagador (1=cnpj, 7=-
            glbSQL = "SELECT 1 AS militar FROM AtSaseCargo a, cargo c WHERE a.tpcargo = 3 AND a.cdcargo = c.CdCargo and c.ID = " & snpFuncionario("id_Cargo_Origem").Value
            ' Code 7 stays unless the pensioner's origin post matches an AtSaseCargo entry with
            ' tpcargo 3, which turns it into 8.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
                If snpFichaCadastro.EOF = False Then
                    If IsNull(snpFichaCadastro("militar").Value) = False Then
                        tpInscOrgaoPagador = "8"
                    End If
                End If
                snpFichaCadastro.Close()
            End If

            ' With code 7, the next field comes from the career lookup, which receives 0 when
            ' id_Cargo_Origem is null; with code 8, it is the fixed value 4.
            If tpInscOrgaoPagador = "7" Then                              'servidor público
                nrInscrOrgaoPagador = locCalbefenUtil.BuscaCarreiraQueSeDeuAposentadoria(snpFuncionario("cdCargo").Value, If(IsNull(snpFuncionario("id_Cargo_Origem").Value), 0, snpFuncionario("id_Cargo_Origem").Value))
            Else
                nrInscrOrgaoPagador = "4"
            End If

            ' The thirteen-digit registration plus the two-digit contract both come from the
            ' holder, e.g. 1234 and 1 give 000000000123401.
            sqMatricula = Format6(snpWork("cdMatricula").Value, "0000000000000", 0, 0) & Format6(snpWork("sqContrato").Value, "00", 0, 0) 'Mat+sqContrato
            ' The CPF here and the PIS below belong to the holder in snpWork; the pensioner's own
            ' CPF is taken next from snpFuncionario.
            nrCpfFuncionario = Format6(snpWork("nrCPF").Value, "00000000000", 0, 0)
            nrPis = (Format6(snpWork("nrPis").Value, "000000000000000", 0, 0))

            nrCpfPensionista = Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0)
            inCondPensionista = "1" 'A-Feminino-1 M-Masculino-2

            ' Any other sex value keeps the default code 1.
            If UCase(snpFuncionario("tpSexo").Value) = "M" Then
                inCondPensionista = "2"
            End If

            dtNascimento = String6(10, " ")  'dd/mm/yyyy"
            ' Ten spaces keep the field width when the birth date is not a valid date.
            If IsDate6(snpFuncionario("DtNascimento").Value) = True Then
                dtNascimento = Format6(snpFuncionario("DtNascimento").Value, "dd/mm/yyyy", 0, 0)
            End If

            dtOposFolhaPensao = Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy", 0, 0)  'dd/mm/yyyy"
            ' The amount is stored in cents and zero-padded to ten digits: 1234.56 becomes
            ' 0000123456.
            vlDevido = Format6(locValor * 100, "0000000000", 0, 0)

            ' Both helper values are keyed by the pensioner's registration and contract; the
            ' contribution also depends on the competence date stored by GravaPensionista.
            pcAumentoReajuste = locCalbefenUtil.CalculaPercentualReajuste(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value))
            vlContribuicao = locCalbefenUtil.ObterValorMensalContribuicao(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), locDtCompetencia)
            CodRubrica = String6(10, "0")
            qtApossentados = "1"
            inValidez = "0" 'Em GPSASSE existe a opção: 0-Não Inválido 1-Menor de 21 2-Invalido

            ' A null invalidity value keeps 0; a stored 0 maps to 1 and any other value to 2,
            ' following the codes quoted beside the default.
            If IsNull(snpFuncionario("inTemInvalidez").Value) = False Then
                If snpFuncionario("inTemInvalidez").Value = 0 Then
                    inValidez = "1"
                Else
                    inValidez = "2"
                End If
            End If

            codTipoPensionista = "0"

            ' The pension type defaults to 0 and is replaced by CdTipoPensionista from
            ' AtSaseCadastro for the pensioner's registration and contract, when that row and
            ' value exist.
            glbSQL = "Select * from AtSaseCadastro where CdMatricula = " & Val(snpFuncionario("cdMatricula").Value) & " And SqContrato = " & Val(snpFuncionario("sqContrato").Value)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
                If snpFichaCadastro.EOF = False Then
                    If IsNull(snpFichaCadastro("CdTipoPensionista").Value) = False Then
                        codTipoPensionista = snpFichaCadastro("CdTipoPensionista").Value
                    End If
                End If
            End If

            ' The concatenation order fixes the column positions noted on each piece, so adding,
            ' removing or resizing a field shifts everything after it.
            locRegistro = CodRegistro & '1-4
                          Massa & '5-24
                          nrInscEmpregador & '25-38
                          nmEmpresa & '39-58
                          tpInscEmpregador & '59-59
                          tpUnidade & '60-60
                          tpInscOrgaoPagador & '61-61
                          nrInscrOrgaoPagador & '62-62
                          sqMatricula & '63-76
                          nrCpfFuncionario & '77-87
                          nrPis & '88-102
                          nrCpfPensionista & '103-113
                          inCondPensionista & '114-114
                          dtNascimento & '115-124
                          dtOposFolhaPensao & '125-134
                          vlDevido & '135-144
                          pcAumentoReajuste & '145-149
                          vlContribuicao & '150-154
                          CodRubrica & '155-164
                          qtApossentados & '165-166
                          inValidez & '167-167
                          codTipoPensionista '168-168


        End If
        ' snpWork is closed on every path that got past the query, whether or not the holder was
        ' found.
        snpWork.Close()


    End Sub

    ''' <summary>
    ''' Builds the layout-2012 record into locRegistro and also appends it to locPensionista. This
    ''' method opens neither the class-level snpFuncionario nor the shared snpWork; it reads both as
    ''' they already stand. After the common fields, it asks the helper to read the dependents, then
    ''' adds two dependent birth dates and the pension type.
    ''' </summary>
    Public Sub InfoDependenteLayout2012()

        Dim snpFichaCadastro As DAORecordset

        ' The record code is the fixed value 1 here rather than the helper's value.
        Dim CodRegistro = "1"
        Dim nmEmpresa = ""
        Dim tpInscEmpregador = ""
        Dim nrInscEmpregador = ""
        Dim tpUnidade = ""
        Dim tpInscOrgaoPagador = ""
        Dim nrInscrOrgaoPagador = ""
        Dim sqMatricula = ""
        Dim nrCpfFuncionario = ""
        Dim nrPis = ""
        Dim nrCpfPensionista = ""
        Dim inCondPensionista = ""
        Dim dtNascimento = ""
        Dim dtOposFolhaPensao = ""
        Dim vlDevido = ""
        Dim vlContribuicao = ""
        Dim CodRubrica = ""
        Dim pcAumentoReajuste = ""
        Dim qtApossentados = ""
        Dim inValidez = ""
        Dim codTipoPensionista = ""
        Dim inPensao = "1"

        locRegistro = ""

        'inPensao (default é 1-Recebe pensão)
        If IsNull(snpFuncionario("inContribuiFundoPrev").Value) = False Then
            ' inPensao stays 1 unless inContribuiFundoPrev is present and equals 0, which sets it
            ' to 2.
            If snpFuncionario("inContribuiFundoPrev").Value = 0 Then
                inPensao = "2"
            End If
        End If

        'nrInscEmpregador
        nrInscEmpregador = String6(14, "0")
        ' The employer inscription and company name lookups use the same defaults and padding as
        ' the type-1 layout.
        glbSQL = "SELECT nrInscricao From GPview_eSocial_EmpresaFuncionario WHERE cdMatricula = " & snpFuncionario("cdMatriculaTitular").Value & " AND cdEmpresa = " & glbCdEmpresa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
            nrInscEmpregador = Format6(snpFichaCadastro("nrInscricao").Value, "00000000000000", 0, 0)
        End If

        'nmEmpresa
        nmEmpresa = String6(20, " ")
        glbSQL = "SELECT substring(NmEmpresa, 1, 20) as nmEmpresa From GPview_eSocial_Empresa WHERE cdEmpresa = " & glbCdEmpresa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
            nmEmpresa = Format6(snpFichaCadastro("nmEmpresa").Value, String6(20, " "), 0, 0)
        End If

        tpInscEmpregador = "1"  'eSocial: 1=cnpj.
        tpUnidade = "1"
        tpInscOrgaoPagador = "7"

        'tpInscOrgaoPagador (1=cnpj, 7=-
        glbSQL = "SELECT 1 AS militar FROM AtSaseCargo a, cargo c WHERE a.tpcargo = 3 AND a.cdcargo = c.CdCargo and c.ID = " & snpFuncionario("id_Cargo_Origem").Value
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
            If snpFichaCadastro.EOF = False Then
                If IsNull(snpFichaCadastro("militar").Value) = False Then
                    tpInscOrgaoPagador = "8"
                End If
            End If
        End If

        If tpInscOrgaoPagador = "7" Then                              'servidor público
            nrInscrOrgaoPagador = locCalbefenUtil.BuscaCarreiraQueSeDeuAposentadoria(snpFuncionario("cdCargo").Value, If(IsNull(snpFuncionario("id_Cargo_Origem").Value), 0, snpFuncionario("id_Cargo_Origem").Value))
        Else
            nrInscrOrgaoPagador = "4"
        End If

        ' When both titular codes are non-zero, the key comes from snpWork's titular columns.
        ' Otherwise the pensioner's own registration and contract are used, e.g. 567 and 2 give
        ' 000000000056702.
        If snpFuncionario("cdMatriculaTitular").Value <> 0 And snpFuncionario("sqContratoTitular").Value <> 0 Then
            sqMatricula = Format6(snpWork("cdMatriculaTitular").Value, "0000000000000", 0, 0) & Format6(snpWork("sqContratoTitular").Value, "00", 0, 0) 'Mat+sqContrato
        Else
            sqMatricula = Format6(snpFuncionario("cdMatricula").Value, "0000000000000", 0, 0) & Format6(snpFuncionario("sqContrato").Value, "00", 0, 0) 'Mat+sqContrato
        End If

        ' The holder's CPF comes from snpWork, while in this layout the PIS is taken from the
        ' pensioner row.
        nrCpfFuncionario = Format6(snpWork("nrCPF").Value, "00000000000", 0, 0)
        nrPis = (Format6(snpFuncionario("nrPis").Value, "000000000000000", 0, 0))

        nrCpfPensionista = Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0)
        inCondPensionista = "1" 'A-Feminino-1 M-Masculino-2
        If UCase(snpFuncionario("tpSexo").Value) = "M" Then
            inCondPensionista = "2"
        End If

        If IsDate6(snpFuncionario("DtNascimento").Value) = True Then
            dtNascimento = Format6(snpFuncionario("DtNascimento").Value, "dd/mm/yyyy", 0, 0)  'dd/mm/yyyy"
        Else
            dtNascimento = String6(10, " ")
        End If

        dtOposFolhaPensao = Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy", 0, 0)  'dd/mm/yyyy"
        vlDevido = Format6(locValor * 100, "0000000000", 0, 0)

        pcAumentoReajuste = locCalbefenUtil.CalculaPercentualReajuste(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value))
        vlContribuicao = locCalbefenUtil.ObterValorMensalContribuicao(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), locDtCompetencia)
        CodRubrica = String6(10, "0")
        qtApossentados = "1"

        ' This is the same invalidity mapping as the type-1 layout: null gives 0, a stored 0 gives
        ' 1, and any other value gives 2.
        If IsNull(snpFuncionario("inTemInvalidez").Value) = False Then
            If snpFuncionario("inTemInvalidez").Value = 0 Then
                inValidez = "1"  'Em GPSASSE existe a opção: 0-Não Inválido 1-Menor de 21 2-Invalido
            Else
                inValidez = "2"
            End If
        Else
            inValidez = "0"  'Em GPSASSE existe a opção: 0-Não Inválido 1-Menor de 21 2-Invalido
        End If

        codTipoPensionista = "0"

        ' In this layout, the pension type is looked up by the registration and contract held in
        ' snpWork.
        glbSQL = "Select * from AtSaseCadastro where CdMatricula = " & Val(snpWork("cdMatricula").Value) & " And SqContrato = " & Val(snpWork("sqContrato").Value)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Torravo_Recordset, glbPlataforma, snpFichaCadastro) = True Then
            If snpFichaCadastro.EOF = False Then
                If IsNull(snpFichaCadastro("CdTipoPensionista").Value) = False Then
                    codTipoPensionista = snpFichaCadastro("CdTipoPensionista").Value
                End If
            End If
        End If

        ' The field order is the same as in the type-1 record, except that inPensao takes the
        ' place of Massa.
        locRegistro = CodRegistro &
                      inPensao &
                      nrInscEmpregador &
                      nmEmpresa &
                      tpInscEmpregador &
                      tpUnidade &
                      tpInscOrgaoPagador &
                      nrInscrOrgaoPagador &
                      sqMatricula &
                      nrCpfFuncionario &
                      nrPis &
                      nrCpfPensionista &
                      inCondPensionista &
                      dtNascimento &
                      dtOposFolhaPensao &
                      vlDevido &
                      pcAumentoReajuste &
                      vlContribuicao &
                      CodRubrica &
                      qtApossentados &
                      inValidez &
                      codTipoPensionista

        'Adicionando Data de nascimento do Dependente/menor sob guarda  e do Dependente/menor sob guarda Inválido
        Call locCalbefenUtil.LeDependente(enuTipoArquivo.enuPensionista, snpFuncionario, locDtCompetencia)
        ' Each dependent date becomes ten spaces when its field holds "0" and dd/mm/yyyy
        ' otherwise, so the record keeps a fixed length; the invalid dependent's date comes first.
        locRegistro = locRegistro & If(locDtNascimentoCaculaInvalido = "0", Space(10), Format6(locDtNascimentoCaculaInvalido, "dd/mm/yyyy", 0, 0))
        locRegistro = locRegistro & If(locDtNascimentoCacula = "0", Space(10), Format6(locDtNascimentoCacula, "dd/mm/yyyy", 0, 0))
        ' The pension type is always F in this layout.
        locRegistro = locRegistro & "F" 'tpPensao
        ' Grows the array by one slot while keeping the earlier records, then stores this record
        ' in the new last slot.
        ReDim Preserve locPensionista(UBound6(locPensionista, 1) + 1)
        locPensionista(UBound6(locPensionista, 1)) = locRegistro

    End Sub
End Class
