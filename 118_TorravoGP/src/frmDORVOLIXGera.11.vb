' Builds the pension-beneficiary lines of a fixed-width export file for one holder's registration
' and contract, and returns the legal-act data found for it. It queries the holder's
' beneficiaries, looks up a type 19 legal act and its document, then writes one padded record per
' beneficiary with FilePrintLine6. It shares the glbSQL, glbItemSelect, snpWk, snpWk2, locRegistro
' and locTotalGerado members with the rest of the class, and modComum.snpWork with that module.
' The caller must have opened file number PnrArqvivo before calling.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' Returns "" unless a legal document is found; otherwise returns the fields
    ''' amparo@DtPublicacao@DtInicioValidade@description@CdTipoDocumentoLegal, which the caller can
    ''' split on "@".
    ''' </summary>
    Private Function GeraBeneficiarioPensao(PcdMatricula As Object, PsqContrato As Object, PnrArqvivo As Short) As String

        Dim snpFuncionario As DAORecordset = Nothing
        Dim locAmparoLegal As String
        Dim locNrSequencial As Double
        Dim locNmPessoa As String
        Dim locProgressoAtual As Double

        locAmparoLegal = ""
        locNrSequencial = 0
        locNmPessoa = ""
        locProgressoAtual = 0
        Dim locCdGrauDependencia As String = ""
        GeraBeneficiarioPensao = ""

        pnlAviso.Caption = "Aguarde... Gerando Beneficiario de Pensão."

        ' Beneficiaries are the Funcionario rows whose titular keys match the arguments, ordered
        ' by admission date so that the sequence numbers follow that order.
        glbSQL = " SELECT Funcionario.cdMatricula,Funcionario.sqContrato,Funcionario.dtAdmissao,Pessoa.cdPessoa, Pessoa.nmPessoa, Pessoa.NrCPF, Pessoa.dtNascimento FROM Pessoa,Funcionario"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " AND cdMatriculaTitular = " & PcdMatricula
        glbSQL = glbSQL & " AND sqContratoTitular = " & PsqContrato
        glbSQL = glbSQL & " ORDER BY dtAdmissao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreForward, glbPlataforma, snpFuncionario) Then
            Exit Function
        End If

        If Not snpFuncionario.EOF Then

            ' The legal act is taken only from the first beneficiary's registration and contract,
            ' and only from its first type 19 movement in document order; every line reuses that
            ' act.
            glbSQL = "Select * from MovimentoAtoLegal where CdMatricula = " & snpFuncionario("cdMatricula").Value & " And SqContrato = " & snpFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " and cdTipoMovimentoAto = 19 order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreForward, glbPlataforma, snpWk) Then
                Exit Function
            End If

            'Verifica se existe Registro em MovimentoAtoLegal (Tipos de Ato)
            If Not snpWk.EOF Then
                glbSQL = "SELECT * FROM DocumentoLegal" _
                       & " WHERE CdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value _
                       & " and DtAnoDocumentoLegal = " & snpWk("DtAnoDocumentoLegal").Value _
                       & " AND NrDocumentoLegal LIKE " & Chr(34) & supDuplicaAspas(snpWk("NrDocumentoLegal").Value) & Chr(34)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreForward, glbPlataforma, snpWk2) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                'Verifica se existe Registro em DocumentoLegal (Dados do Ato)
                If Not snpWk2.EOF Then
                    ' Left-pads the document number, cut to 11 characters, with zeros, then
                    ' appends "/" and the four-digit year, so "123" from 2020 gives
                    ' "00000000123/2020".
                    locAmparoLegal = String6(11 - Len6(Mid(RTrim(snpWk2("NrDocumentoLegal").Value), 1, 11)), "0") & Mid(Trim(snpWk2("NrDocumentoLegal").Value), 1, 11) & "/" & Format6(snpWk2("DtAnoDocumentoLegal").Value, "0000", 0, 0)
                    'DsDocumentoLegal
                    If Trim(snpWk2("DsDocumentoLegal").Value) <> "" Then
                        ' The description is cut to 230 characters, line breaks are removed and
                        ' quotes are doubled before it goes into the return value.
                        glbItemSelect = Trim(Mid(snpWk2("DsDocumentoLegal").Value, 1, 230))
                        glbItemSelect = TiraEnter(glbItemSelect)
                        glbItemSelect = supDuplicaAspas(glbItemSelect)
                    Else
                        glbItemSelect = ""
                    End If
                    GeraBeneficiarioPensao = locAmparoLegal & "@" & snpWk2("DtPublicacao").Value & "@" & snpWk("DtInicioValidade").Value & "@" & glbItemSelect & "@" & snpWk("CdTipoDocumentoLegal").Value
                End If
                snpWk2.Close()
            End If
            snpWk.Close()

            ' Each beneficiary gets an equal share of 100 percent. The share is multiplied by 100,
            ' formatted as 15 digits, and split by the @ mask into 13 digits, a dot and 2
            ' decimals. For two beneficiaries this gives 50, then 5000, then "0000000000050.00".
            ' The division runs only when at least one row exists.
            locProgressoAtual = 100 / snpFuncionario.RecordCount
        End If

        While Not snpFuncionario.EOF

            locNrSequencial = locNrSequencial + 1

            ' Each record starts with the same legal-act prefix, which is empty when no document
            ' was found.
            locRegistro = locAmparoLegal

            ' The registration number plus a two-digit contract number, right-padded with spaces
            ' to 16 characters.
            glbItemSelect = Trim(CStr(snpFuncionario("cdMatricula").Value) & Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0))
            locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))

            ' Acc = 2
            locRegistro = locRegistro & Format6(locNrSequencial, "00", 0, 0)

            ' Acc = 4
            locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "yyyymmdd", 0, 0)

            ' The name has its accents removed, is cleaned, trimmed, upper-cased and then padded
            ' to 100 characters.
            locNmPessoa = funTiraAcentuacao(snpFuncionario("NmPessoa").Value)
            locNmPessoa = LimpaDados(locNmPessoa, 1)
            locNmPessoa = UCase(Trim(locNmPessoa))
            'Acc = 5
            locRegistro = locRegistro & locNmPessoa & Space(100 - Len6(locNmPessoa))

            ' Acc = 6 Percentual 013 e 2 decimais Posição
            locRegistro = locRegistro & Format6(Format6(locProgressoAtual * 100, "000000000000000", 0, 0), "@@@@@@@@@@@@@.@@", 0, 0)
            'Acc = 7
            locRegistro = locRegistro & snpFuncionario("nrCPF").Value
            'Acc = 8
            locRegistro = locRegistro & Format6(snpFuncionario("DtNascimento").Value, "yyyymmdd", 0, 0)

            ' Only the first Dependente row of the person is used to find the dependency degree.
            glbSQL = "Select cdGrauDependencia from Dependente "
            glbSQL = glbSQL & " Where"
            glbSQL = glbSQL & " cdPessoa = " & snpFuncionario("cdPessoa").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreForward, glbPlataforma, modComum.snpWork) Then
                Exit Function
            End If

            If Not modComum.snpWork.EOF Then
                ' Maps the dependency degree through the DORVOLIXRelacaoTipo table. An empty
                ' result becomes "00", and the result is written as two digits.
                locCdGrauDependencia = modComum.BuscaDescricao("DORVOLIXRelacaoTipo", modComum.snpWork("CdGrauDependencia").Value, "cdRelacao", "cdTipo", "")
                If locCdGrauDependencia = "" Then locCdGrauDependencia = "00"
                locRegistro = locRegistro & Format6(Val(locCdGrauDependencia), "00", 0, 0)
            Else
                locRegistro = locRegistro & "00"
            End If
            modComum.snpWork.Close()

            ' Fixed filler closes the record: 50 blanks, the flag "N", then two 100-blank fields.
            locRegistro = locRegistro & Space(50)
            locRegistro = locRegistro & "N"
            locRegistro = locRegistro & Space(100)
            locRegistro = locRegistro & Space(100)

            FilePrintLine6(PnrArqvivo, locRegistro)

            ' The running line counter is a class member, so it accumulates across calls to this
            ' function.
            locTotalGerado = locTotalGerado + 1

            snpFuncionario.MoveNext()
        End While
        snpFuncionario.Close()

    End Function

End Class
