' Builds the output text file and gathers salary data for a payroll form. AbreArquivo turns a
' folder and a file name into a full .txt path and opens it for output. The lookup functions query
' the company database for a description, a position's validity date and a salary band code, and
' BuscaFaixasCargo copies each salary band of a position into the work table named by
' LocNomeTabela. The query methods share the global glbSQL string and treat a return of True (-1)
' from supCreateRecordset as success. Each falls back to an empty or default result when a query
' fails or finds no row.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDORVOLIXGera
    Inherits frmBase


    '  ************* Variáveis Auxiliares *******************************


    Private dadosSelecaoFuncionario As Seleciona

    '  ************* Recordsets *************************************


    Private snpProcesso As DAORecordset
    Private snpEndereco As DAORecordset
    Private snpWk As DAORecordset
    Private snpWk2 As DAORecordset
    Private snpwk3 As DAORecordset
    Private snpwk4 As DAORecordset
    Private snpFicha As DAORecordset
    Private snpInstalTCEVerbas As DAORecordset


    '  ************* Campos Work de Manipulação *********************


    '   Registro de cabeçalho do array

    Private locNivelCabecalho As Short

    '   Nome da tabela do work

    Private locTabelaWork As String

    '  Número e nome do arquivo

    Private locNumeroArquivo As Short
    Private locNomeArquivo As String
    Private locRegistro As String
    ''' <summary>
    ''' Folder for the output file; AbreArquivo uses the current directory when it is empty and
    ''' afterwards leaves it holding the folder with its trailing backslash.
    ''' </summary>
    Private LocNmDiretorio As String

    ''' <summary>
    ''' After AbreArquivo runs, holds the full path of the output file, which is also the path
    ''' deleted when opening fails.
    ''' </summary>
    Private locNmArquivo As String
    Private LocNm1Arquivo As VB6FixedString
    Private LocNm2Arquivo As VB6FixedString

    Private LocTemErro As Object

    '   Indica se existe o arquivo
    Private LocInExiste As Short
    Private LocMascara As String
    Private LocTamanhoMascara As Short


    '   contador de registros lidos

    Private locContador As Double
    Private locCancela As Short
    ''' <summary>
    ''' Name of the work table that BuscaFaixasCargo inserts into; it must be set before that call.
    ''' </summary>
    Private LocNomeTabela As String
    Private LocTotalReg As Double

    '   Niveis do Array

    Private locinQuebra As Short
    ''' <summary>
    ''' File name for the output; when the built path lacks .txt, AbreArquivo appends it to this
    ''' field, and the change stays after the call.
    ''' </summary>
    Private locTxtNomeArq As String

    Private locSelecionou As Short
    Private LocNivel As Short
    Private x As Short


    '  ************* Variável(eis) de Array *************************


    Private locVlVencto As Double
    Private locvlSubsidio As Double
    Private locvlHrExtra As Double
    Private locvlTempo As Double
    Private locvl13 As Double
    Private locvlFerias As Double
    Private locvlRemuneracao As Double
    Private locvlSessoesExtra As Double
    Private locvlDiarias As Double
    Private locvlSubstituicao As Double
    Private locvlDescPrev As Double
    Private locvlDescIR As Double
    Private locvlDesc13 As Double
    Private locvlFaltas As Double
    Private locvlHrAtraso As Double
    Private locvlPensao As Double
    Private locvlProvPensao As Double
    Private locvlProlabore As Double
    Private locvlBolsaAuxilio As Double
    Private locvlValeTransporte As Double
    Private locvlValeAlimentacao As Double
    Private locvlRedutorEC4103 As Double
    Private locvlOutros() As typQualquer
    Private LocNaoTransita13Folha As Object
    Private locTpCalculo As Short
    Private loccdAux As Short
    Private locVlAux As Double

    '   Parametro de recebimento de comissão de serviço
    '   que substituiu o parametro de falta

    Private locSeparador As VB6FixedString
    Private locIdentificador As Double
    Private locsgUF As VB6FixedString
    Private LocPercPatronal As Double
    Private LocInTransfer As String
    Private LocDtInicio As String
    Private LocDtFim As String
    Private LocPercentual As String

    ' Dados de Concurso
    '  ************************************************************


    ' Dados de Verbas
    '  ************************************************************

    '   Array com os códigos de verbas a serem obtidos na ficha financeira


    '   Array com os totalizadores de verba de retenção na fonte

    Private locVlAcum As Double

    Private LocVerbasFicha() As String

    '  Descricao Verba

    Private loccdVerba As Short
    Private locCdVerbaAux As Short

    Private locAgentePolitico As Short
    Private locPadrao As Short

    '  Número e nome do arquivo

    Private locNroArquivo As Short
    Private locRetorno As Short
    Private locDrive As String
    Private locprivez As Short

    Private locNome As String

    '  Campos para Controle

    Private locNrCpfAnt As Double
    Private LocChaveAnt As String
    Private locFaixa() As Object
    Private locEntidade As String
    Private locDtCompetencia As Object
    Private locdtControle As Object
    Private LocMatriculaAnt As Double
    Private LocSeqAnt As Short
    Private locDtCompetenciaAte As Object


    '   Campos de Verbas
    '  ************************************************************

    '   Alinea

    Private locDocumentoLegal() As typQualquer
    Private LocTpFormatDocLegal As Short
    Private LocdtAfastamento As String
    Private LocNomeTabelaCargoTexto As String
    Private locTotalGerado As Double
    Private locUltimoGerado As String


    'Será true antes do controle ser populado, e será setado false logo depois
    'Serve para não deixar carregar o Change e outros eventos até que a tela esteja pronta
    Private LocLimpando As Boolean

    'Será usado para permitir o fechamento da janela automaticamente quando o W4 finalizar a importação
    Private glfPodeFecharForm As Boolean

    Private components As System.ComponentModel.IContainer

    Public label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    ''' <summary>
    ''' Returns the number of the file it opened for output, or -1 when opening fails; an existing
    ''' file at the same path is deleted first, so the output starts empty.
    ''' </summary>
    Private Function AbreArquivo(PArquivo) As Short

        ' DECLARAÇÃO DE VARIÁVEIS

        ' CORPO DO PROGRAMA

        AbreArquivo = -1


        ' With errors resumed, a failure in any step before the open also leaves Err.Number
        ' nonzero and is reported as -1 by the check after FileOpen6.
        On Error Resume Next

        ' Lets pending window messages run before the file work starts.
        VB6Methods.DoEvents6()

        ' FreeFile6 picks an unused file number, which becomes the function's result on success.
        Dim loccdArquivo As Short = VB6FileMethods.FreeFile6(0)
        Dim locPosicao As Short

        If LocNmDiretorio = "" Then LocNmDiretorio = VB6VariantMethods.CurDir6("")

        ' The first build of the path is used only to test for the extension; folder C:\Out and
        ' name dorvolix give C:\Out\dorvolix, which lacks .txt.
        If Strings.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If

        ' The test is case-insensitive and looks at the whole path, so a name already ending in
        ' .TXT gets no second extension.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then locTxtNomeArq = locTxtNomeArq & ".txt"

        ' Rebuilt so the path picks up the added extension, giving C:\Out\dorvolix.txt in the
        ' example.
        If Strings.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If
        ' Both names are reset to a single space before the split below recomputes them.
        LocNmDiretorio = " "
        locNmArquivo = " "

        ' Scanning backwards, the first position where InStr finds a match is the last backslash,
        ' so LocNmDiretorio keeps the folder with its trailing backslash; for "C:\Out\dorvolix.txt" it
        ' becomes "C:\Out\".
        For locPosicao = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(locPosicao, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(locPosicao, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next

        ' The file name from the split is replaced by the full path, so the existence check, the
        ' delete and the open all act on the complete path.
        locNmArquivo = txtNMArquivo.Text
        If VB6Methods.Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
            Kill(locNmArquivo)
        End If

        VB6FileMethods.FileOpen6(loccdArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' On failure the new file number and file number 1 are closed and the file is deleted
        ' before returning -1.
        If Err.Number <> 0 Then
            On Error Resume Next
            VB6FileMethods.FileClose6(loccdArquivo)
            VB6FileMethods.FileClose6(1)
            Kill(locNmArquivo)
            AbreArquivo = -1
            Exit Function
        End If

        VB6Methods.DoEvents6()

        AbreArquivo = loccdArquivo
    End Function

    ''' <summary>
    ''' Returns the parCampoDescricao value of the first parTabela row whose key equals parCodigo,
    ''' or an empty string when the query fails or no row matches. A true PTipo compares the key as
    ''' a number through Val, so "12abc" becomes 12; otherwise the key is compared as a quoted
    ''' string with its quotes doubled by supDuplicaAspas.
    ''' </summary>
    Private Function BuscaDescricaoTabela(parTabela, parCodigo, parCampoChave, parCampoDescricao, ByVal PTipo) As String


        Dim SnapShot As DAORecordset

        BuscaDescricaoTabela = ""

        ' (Not result) = 0 holds only when supCreateRecordset returns True (-1); any other return
        ' falls through to Exit Function with the empty result.
        If PTipo Then
            'Se o tipo não for String


            If (Not supCreateRecordset(("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & Val(parCodigo)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 1 + 1, glbPlataforma, SnapShot)) = 0 Then GoTo TrataDados
        Else
            If (Not supCreateRecordset(("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = """ & supDuplicaAspas(parCodigo) & """"), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 1 + 1, glbPlataforma, SnapShot)) = 0 Then GoTo TrataDados
        End If

        Exit Function

TrataDados:

        If SnapShot.EOF = False Then
            BuscaDescricaoTabela = SnapShot(parCampoDescricao).Value
        End If

        ' Closed whether or not a row was found.
        SnapShot.Close()


    End Function

    ''' <summary>
    ''' Returns the validity start date of the first matching act movement for position pCargo as an
    ''' eight-digit year, month, day string, or the preset default string when none qualifies.
    ''' </summary>
    Private Function BuscaDtVingenciaCargo(pCargo As Short) As String

        Dim slResult As String = "20030101"


        glbSQL = "SELECT TOP 1 * FROM  MovimentoAtoLegalTabela "
        glbSQL = glbSQL & " WHERE cdTabela = 1"
        glbSQL = glbSQL & " AND cdTipoMovimentoAto = 7"
        glbSQL = glbSQL & " AND SqMovimento <= 1"
        ' cdChave is compared as text, so the numeric position code is written inside quotes.
        glbSQL = glbSQL & " AND cdChave = """ & pCargo & """"

        ' The act code comes from DORVOLIXAtualizacaoAtoPessoal for update 1; when that lookup
        ' finds nothing, Val of the empty string gives 0 and the filter becomes cdAtoPessoal = 0.
        glbSQL = glbSQL & " AND cdAtoPessoal = " & Val(BuscaDescricaoTabela("DORVOLIXAtualizacaoAtoPessoal", 1, "cdAtualizacaoCargo", "cdAtoPessoal", True))


        ' No recordset argument is passed, so the row is read from glbSnapShot, which is closed
        ' only when the query succeeded.
        If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 1 + 1, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                ' A null or non-date value keeps the default string.
                If VB6Methods.IsDate6(glbSnapShot("DtInicioValidade").Value) Then
                    slResult = VB6Methods.Format6(glbSnapShot("DtInicioValidade").Value, "yyyymmdd", 0, 0)
                End If
            End If
            glbSnapShot.Close()
        End If

        BuscaDtVingenciaCargo = slResult
    End Function

    ''' <summary>
    ''' Returns the cdFaixaSalarial of the band identified by structure, group and sequence, each
    ''' converted with Val, or an empty string when the query fails or matches nothing; when several
    ''' distinct codes exist only the first one read is returned.
    ''' </summary>
    Private Function BuscaFaixa(PEstrutura, pGrupo, pFaixa) As String

        Dim SnpFaixa As DAORecordset

        BuscaFaixa = ""

        If (Not supCreateRecordset(("select distinct cdFaixaSalarial from SalarioFaixa " & "where cdEstruturaSalarial = " & Val(PEstrutura) & " and cdGrupoFaixaSalarial = " & Val(pGrupo) & " and nrSequenciaFaixa = " & Val(pFaixa)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 1 + 1, glbPlataforma, SnpFaixa)) = 0 Then
            If SnpFaixa.EOF = False Then
                BuscaFaixa = SnpFaixa("cdFaixaSalarial").Value
            End If

            SnpFaixa.Close()

        End If

    End Function

    ''' <summary>
    ''' Copies each salary band linked to position pCargo into the work table LocNomeTabela, one
    ''' INSERT per band, tagging every row with the update, legal text type, document number, frame
    ''' type and validity date passed in. Bands are read in structure, group, sequence order, and a
    ''' position with no bands inserts nothing.
    ''' </summary>
    Private Sub BuscaFaixasCargo(pCargo As Object, PcdAtualizacaoCargo As Object, PcdTpTextoJuridico As Short, PNrDocumentoLegal As String, PtpQuadro As Short, PdtInicioValidade As String)

        Dim lrsCargoSalarioFaixa As DAORecordset

        glbSQL = "SELECT CargoSalarioFaixa.cdEstruturaSalarial,CargoSalarioFaixa.cdGrupoFaixaSalarial,CargoSalarioFaixa.nrSequenciaFaixa,vlFaixaSalarial,SalarioFaixa.dtInicioValidade "
        glbSQL = glbSQL & " FROM CargoSalarioFaixa,SalarioFaixa"
        glbSQL = glbSQL & " WHERE cdCargo = " & Val(pCargo)
        glbSQL = glbSQL & " AND CargoSalarioFaixa.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial"
        glbSQL = glbSQL & " AND CargoSalarioFaixa.cdGrupoFaixaSalarial = SalarioFaixa.cdGrupoFaixaSalarial"
        glbSQL = glbSQL & " AND CargoSalarioFaixa.nrSequenciaFaixa = SalarioFaixa.nrSequenciaFaixa"
        glbSQL = glbSQL & " ORDER BY CargoSalarioFaixa.cdEstruturaSalarial,CargoSalarioFaixa.cdGrupoFaixaSalarial,SalarioFaixa.nrSequenciaFaixa"

        ' A failed band query ends the sub without inserting anything.
        If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 1 + 1, glbPlataforma, lrsCargoSalarioFaixa)) = 0 Then GoTo trataRegistros

        Exit Sub

trataRegistros:

        While lrsCargoSalarioFaixa.EOF = False

            glbSQL = "INSERT INTO " & LocNomeTabela & " (cdCargo, cdAtualizacaoCargo, cdTpTextoJuridico, NrDocumentoLegal, tpQuadro, dtInicioValidade, cdGrupo, cdReferencia, cdNivel, vlFaixa) VALUES ("

            glbSQL = glbSQL & VB6Methods.Format6(pCargo, "##########", 0, 0) & ", "
            glbSQL = glbSQL & Val(PcdAtualizacaoCargo) & ", "
            glbSQL = glbSQL & PcdTpTextoJuridico & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(PNrDocumentoLegal) & Chr(34) & ", "
            glbSQL = glbSQL & PtpQuadro & ", "
            ' The validity date is written as a #mm/dd/yyyy# literal, or null when the parameter
            ' is not a date; the dtInicioValidade read with each band is not used.
            If VB6Methods.IsDate6(PdtInicioValidade) Then
                glbSQL = glbSQL & "#" & VB6Methods.Format6(PdtInicioValidade, "mm/dd/yyyy", 0, 0) & "#, "
            Else
                glbSQL = glbSQL & "null, "
            End If

            ' The work table's cdGrupo, cdReferencia and cdNivel receive the band's structure,
            ' group and sequence numbers, in that order.
            glbSQL = glbSQL & lrsCargoSalarioFaixa("cdEstruturaSalarial").Value & ", "
            glbSQL = glbSQL & lrsCargoSalarioFaixa("cdGrupoFaixaSalarial").Value & ", "
            glbSQL = glbSQL & lrsCargoSalarioFaixa("nrSequenciaFaixa").Value & ", "

            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(lrsCargoSalarioFaixa("vlFaixaSalarial").Value) & ")"

            ' The insert runs on the work database; the first call that does not return True ends
            ' the sub, leaving the remaining bands unwritten.
            If (Not supCreateRecordset(glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, 4, glbPlataforma)) <> 0 Then Exit Sub

            'Ir para o proximo registro
            lrsCargoSalarioFaixa.MoveNext()

        End While


        lrsCargoSalarioFaixa.Close()


    End Sub
End Class
