' Imports one record of a conversion file into the salary-history tables. Key fields come from the
' shared TabTabelaDBArquivo array and are checked against the company database: the history date,
' the position, its function, the reason and the employee. A rejected record becomes one
' fixed-layout line in the open error file and adds to glbTotalErros. An accepted record is packed
' into a pipe-delimited string and sent to clsHistorico.Servico twice, the second time with a
' Scripting.Dictionary of properties. Every query shares the global glbSQL and glbSnapShot, so
' each recordset is read and closed before the next supCreateRecordset call reuses them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class clrImportacaoConv
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Processes the current record held in TabTabelaDBArquivo, whose usable entries start at index
  ''' 1. The outcome is either an update through clsHistorico or one more line in the error file; a
  ''' service failure also sets locProcessoCancelado. Any runtime error, including a failed numeric
  ''' conversion, jumps to TratarErro.
  ''' </summary>
  Private Sub AlimentaTabelaHistoricoSalarial()
    On Error GoTo TratarErro
    Dim locItem As Object
    Dim locContConteudoCampo As Short
    Dim locItemSelect As String = ""
    Dim locTabEstruturaCSV() As typQualquer
    Dim locFuncaoCargoCSV As String = ""
    Dim locHistorico As String = ""
    Dim locRegHist As clsHistorico
    Dim locDTHistorico As String = ""
    Dim locHistoricoSalarialWork() As typHistoricoSalarialWork
    Dim locDtValidade As String = ""
    Dim locDtFinalValidade As String = ""
    Dim locCdMotivo As Short
    Dim locCdCargo As Short

    ' Clears the class-level keys so that values from the previous record never carry over when a
    ' field is absent from this record.
    LocSqMovimento = 0
    LoccdMatricula = 0
    locSqContrato = 0
    locSubstitui = False

    ' Reads, from the SQL Server system catalog, the column names of the clustered index (indid 1)
    ' of the user table named in locTabela. The table name is spliced into the text, so it must
    ' not contain a quote.
    glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
    glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
    glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
    glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
    glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
    glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
    glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
    glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & locTabela & "'"
    glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
    glbSQL = glbSQL & " and sysindexes.indid = 1"

    ' If the catalog query cannot be opened, the record is dropped without an error line or an
    ' error count.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_de_leitura, glbPlataforma) Then
      Exit Sub
    End If
    ' Builds "+col1;+col2;+"; Mid from position 2 then removes the leading plus. For example,
    ' columns cdMatricula and sqContrato yield "cdMatricula;+sqContrato;+".
    glbItemSelect = "+"
    Do While Not glbSnapShot.EOF
      glbItemSelect = glbItemSelect & (glbSnapShot("campo").Value & ";+")
      glbSnapShot.MoveNext()
    Loop
    glbSnapShot.Close()
    glbItemSelect = Mid(glbItemSelect, 2, VB6Methods.Len6(glbItemSelect))
    ReDim locTabEstruturaCSV(0)
    ' Nothing else in the loop body changes glbItemSelect, so the loop ends only when
    ' RetiraRetorno empties it. Element 0 of locTabEstruturaCSV stays blank and the names fill
    ' from index 1.
    Do While glbItemSelect <> ""
      ReDim Preserve locTabEstruturaCSV(VB6ArrayMethods.UBound6(locTabEstruturaCSV, 1) + 1)
      locTabEstruturaCSV(VB6ArrayMethods.UBound6(locTabEstruturaCSV, 1)).campo1 = RetiraRetorno()
    Loop
    ' Counts from 0 to UBound-1 but reads index counter+1, so it visits entries 1 through UBound
    ' and skips entry 0; the handler relies on the same +1 offset. A non-numeric matrícula,
    ' contract, position or reason makes CInt or CShort fail and sends control to TratarErro.
    ' CShort accepts only -32768 to 32767.
    For locContConteudoCampo = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1
      If LCase(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).nmCampo)) = "cdmatricula" Then
        LoccdMatricula = CInt(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo))
      End If
      If LCase(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).nmCampo)) = "sqcontrato" Then
        locSqContrato = CShort(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo))
      End If
      If LCase(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).nmCampo)) = "dthistorico" Then
        locDTHistorico = Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo)
      End If
      If LCase(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).nmCampo)) = "cdcargo" Then
        locCdCargo = CShort(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo))
      End If
      ' A blank function is rewritten in the array itself as a single space. The Trim check below
      ' then skips the function lookup, and the later work-record loop ignores the field.
      If LCase(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).nmCampo)) = "cdfuncaocargo" Then
        If Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo) = "" Then
          TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo = " "
        End If
        locFuncaoCargoCSV = TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo
      End If
      If LCase(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).nmCampo)) = "cdmotivo" Then
        locCdMotivo = CShort(Trim(TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo))
      End If
    Next locContConteudoCampo
    ' The history date is mandatory; without a parsable date the record is rejected with error
    ' code 0.
    If Not (VB6Methods.IsDate6(locDTHistorico)) Then
      locdsErro = "Data do Histórico não informada. Matric. = " & LoccdMatricula & "/" & locSqContrato
      locNrErro.Value = "0"
      ' The record counter gets thousands separators and is right-aligned by the @ mask. For
      ' example, 1234 becomes "1,234", padded on the left to the mask width.
      locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
      glbItemSelect = locItemSelect
      ' Pads the item text to a 30-character column plus one space. Mid caps the measured length
      ' at 30, so Space never receives a negative count.
      glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
      VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
      glbTotalErros = glbTotalErros + 1
      Exit Sub
    End If
    ' Both dates are reformatted as year/month/day strings, so a plain string comparison orders
    ' them by year, then month, then day. The check is skipped when the end date is not a date.
    If VB6Methods.IsDate6(locDtFinalValidade) Then
      If VB6Methods.Format6(locDtFinalValidade, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(locDtValidade, "yyyy/mm/dd", 0, 0) Then
        locdsErro = "Data Fim Val.menor que data Ini.Validade Matric. = " & LoccdMatricula & "/" & locSqContrato
        locNrErro.Value = locDtFinalValidade
        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        glbItemSelect = locItemSelect
        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1
        Exit Sub
      End If
    End If
    'Consiste o Cargo, se tem função.
    glbSQL = BuscaDescricao("Cargo", CStr(locCdCargo), "cdCargo", "DsCargo", "")
    If glbSQL = "" Then
      locdsErro = "Cargo não cadastrado. Matric. = " & LoccdMatricula & "/" & locSqContrato
      locNrErro.Value = CStr(locCdCargo)
      locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
      glbItemSelect = locItemSelect
      glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
      VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
      glbTotalErros = glbTotalErros + 1
      Exit Sub
    End If
    ' The function code is checked only when present, and it is looked up together with the
    ' position. A function registered only for another position therefore fails here.
    If Trim(locFuncaoCargoCSV) <> "" Then
      glbSQL = BuscaFuncaoCargo(CStr(locCdCargo), locFuncaoCargoCSV)
      If glbSQL = "" Then
        locdsErro = "Função Cargo não cadastrado Matric. = " & LoccdMatricula & "/" & locSqContrato
        locNrErro.Value = locFuncaoCargoCSV
        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        glbItemSelect = locItemSelect
        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1
        Exit Sub
      End If
    End If
    ' Same lookup pattern, applied to the evolution reason code.
    glbSQL = BuscaDescricao("MotivoEvolucao", CStr(locCdMotivo), "cdMotivo", "dsMotivo", "")
    If glbSQL = "" Then
      locdsErro = "Motivo não cadastrado. Matric. = " & LoccdMatricula & "/" & locSqContrato
      locNrErro.Value = CStr(locCdMotivo)
      locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
      glbItemSelect = locItemSelect
      glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
      VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
      glbTotalErros = glbTotalErros + 1
      Exit Sub
    End If
    '------- Consiste Contrato e Matricula ------
    glbSQL = "Select * from Funcionario"
    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
    glbSQL = glbSQL & "   and sqContrato =" & locSqContrato
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_de_leitura, glbPlataforma) Then
      GoTo TratarErro
    End If
    Dim locDtAdmissaoTemp As String
    Dim locValorTemp As Double
    locValorTemp = 0
    If Not glbSnapShot.EOF Then
      locValorTemp = glbSnapShot("cdPessoa").Value
      locDtAdmissaoTemp = glbSnapShot("dtAdmissao").Value
    End If
    glbSnapShot.Close()
    ' A missing row leaves locValorTemp at 0, and a cdPessoa of 0 is treated the same as a missing
    ' row.
    If locValorTemp = 0 Then
      locdsErro = "Matrícula não Cadastrada Matric. = " & LoccdMatricula & "/" & locSqContrato
      locNrErro.Value = "0"
      locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
      ' This rejection line puts a 20-space gap after the raw item text instead of the padded
      ' 30-character column, so its layout differs from the other messages.
      VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & locItemSelect & Space(20) & locNrErro.Value & Space(5) & locdsErro)
      glbTotalErros = glbTotalErros + 1
      Exit Sub
    End If
    'Verifica se ja existe Historico
    glbSQL = "Select * from HistoricoSalarial"
    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
    glbSQL = glbSQL & " and sqContrato =" & locSqContrato
    ' The date is written as a #mm/dd/yyyy# literal, the month-first form that #-delimited date
    ' literals expect, whatever locale was used to parse locDTHistorico.
    glbSQL = glbSQL & " and dtHistorico = #" & VB6Methods.Format6(locDTHistorico, "mm/dd/yyyy", 0, 0) & "#"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_de_leitura, glbPlataforma) Then
      GoTo TratarErro
    End If

    'Inclui/Atualiza cargo e motivo
    '------- Verifica se ja existe Historico ------
    If Not glbSnapShot.EOF Then
      ' An existing history for the same date that was generated by the system (InSistema "S") is
      ' never overwritten by the import. Any other existing row falls through to the update.
      If glbSnapShot("InSistema").Value = "S" Then
        locdsErro = "Hist. Rejeitado. Não pode substituir os gerados por Sistema. Matrícula = " & LoccdMatricula & "/" & locSqContrato
        locNrErro.Value = "0"
        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        glbItemSelect = locItemSelect
        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1
        Exit Sub
      End If
    End If
    glbSnapShot.Close()
    ' locPassou is class-level, so the overwrite question appears only for the first record that
    ' finds an existing history. Once it is True, later records skip both the query and the
    ' prompt.
    If locPassou = False Then
      glbSQL = "Select * from HistoricoSalarial"
      glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
      glbSQL = glbSQL & " and sqContrato =" & locSqContrato
      glbSQL = glbSQL & " and dtHistorico = #" & VB6Methods.Format6(locDTHistorico, "mm/dd/yyyy", 0, 0) & "#"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_de_leitura, glbPlataforma) Then
        GoTo TratarErro
      End If
      If Not glbSnapShot.EOF Then
        If supFMsgBox("Histórico(s) já cadastrado(s), deseja sobrepor todos os Históricos existentes desta Matrícula? ", vbYesNo + vbQuestion, 0) = vbYes Then
          locSubstitui = True
        Else
          locSubstitui = False
        End If
        locPassou = True
      End If
      glbSnapShot.Close()
    End If
    ' Only element 1 of the work array is used.
    ReDim locHistoricoSalarialWork(1)
    ' Unlike the first scan, this loop indexes the array directly from 1 to UBound. Blank values
    ' are skipped, so the work record keeps its default for that column. Field names are matched
    ' without regard to case through UCase.
    For locContConteudoCampo = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
      If Trim(TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo) = "" Then
        'Nao Trata para nao colocar o campo no VetAux
      Else
        'Identifica o Prenchimento
        Select Case UCase(TabTabelaDBArquivo(locContConteudoCampo).nmCampo)
          Case "DTHISTORICO"
            locHistoricoSalarialWork(1).dtHistorico = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "CDCARGO"
            locHistoricoSalarialWork(1).CdCargo = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "NRNIVELCARGO"
            ' The level is the only field converted here; a non-numeric level raises an error and
            ' ends in TratarErro.
            locHistoricoSalarialWork(1).nrNivelCargo = CShort(TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo)
          Case "CDFUNCAOCARGO"
            locHistoricoSalarialWork(1).cdFuncao = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "CDMOTIVO"
            locHistoricoSalarialWork(1).CdMotivo = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "CDGRUPOFAIXASALARIAL"
            locHistoricoSalarialWork(1).cdGrupoSalarioFaixa = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "CDESTRUTURASALARIAL"
            locHistoricoSalarialWork(1).cdEstruturaSalarial = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "NRSEQUENCIAFAIXA"
            locHistoricoSalarialWork(1).nrSequenciaFaixa = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "VLSALARIOFAIXA"
            locHistoricoSalarialWork(1).vlSalarioFaixa = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "VLSALARIO"
            locHistoricoSalarialWork(1).vlSalario = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "INMOVTOFUNCAO"
            locHistoricoSalarialWork(1).inMovtoFuncao = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "DTVALIDADE"
            locHistoricoSalarialWork(1).dtValidade = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "DTFINALVALIDADE"
            locHistoricoSalarialWork(1).DtFinalValidade = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "DTINICIOVALIDADESALARIO"
            locHistoricoSalarialWork(1).DtInicioValidadeFixo = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "DTFINALVALIDADESALARIO"
            locHistoricoSalarialWork(1).DtFinalValidadeFixo = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "CDINDICADORSALARIOFIXO"
            locHistoricoSalarialWork(1).cdIndicadorSalarioFixo = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "CDINDICADORSALARIOFAIXA"
            locHistoricoSalarialWork(1).cdIndicadorSalarioFaixa = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "TPPAGAMENTO"
            locHistoricoSalarialWork(1).tpPagamento = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "VLCOTACAOINDICADORFAIXA"
            locHistoricoSalarialWork(1).vlCotacaoIndicadorFaixa = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "VLCOTACAOINDICADORFIXO"
            locHistoricoSalarialWork(1).vlCotacaoIndicadorFixo = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "NRHORASSALARIO"
            locHistoricoSalarialWork(1).NrHorasSalario = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
          Case "INSIMULADO"
            locHistoricoSalarialWork(1).inSimulado = TabTabelaDBArquivo(locContConteudoCampo).dsConteudoCampo
        End Select
      End If
    Next

    ' clsHistorico receives the key (matrícula, contract, start date) through properties, and the
    ' rest of the record as one pipe-delimited string.
    locRegHist = New clsHistorico
    locRegHist.matricula = LoccdMatricula
    locRegHist.Seq_Contrato = locSqContrato
    locRegHist.DataInicioHistorico = locHistoricoSalarialWork(1).dtHistorico
    locHistorico = ""
    ' The fields are joined in a fixed order, each followed by "|", so adding or moving a field
    ' shifts every later position in the string. A blank function is normalised through TrataNulo
    ' with "S".
    locHistorico = CStr(locHistoricoSalarialWork(1).CdCargo) & "|" & locHistoricoSalarialWork(1).nrNivelCargo & "|" & TrataNulo(locHistoricoSalarialWork(1).cdFuncao, "S") & "|"
    locHistorico = locHistorico & locHistoricoSalarialWork(1).CdMotivo & "|"
    locHistorico = locHistorico & locHistoricoSalarialWork(1).cdGrupoSalarioFaixa & "|" & locHistoricoSalarialWork(1).cdEstruturaSalarial & "|" & locHistoricoSalarialWork(1).nrSequenciaFaixa & "|"
    locHistorico = locHistorico & locHistoricoSalarialWork(1).vlSalarioFaixa & "|" & locHistoricoSalarialWork(1).vlSalario & "|"
    locHistorico = locHistorico & locHistoricoSalarialWork(1).inMovtoFuncao & "|"
    ' Each validity date is written as day/month/year when it parses, and as the literal NULO
    ' otherwise.
    locHistorico = locHistorico & If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).dtValidade), VB6Methods.Format6(locHistoricoSalarialWork(1).dtValidade, "dd/mm/yyyy", 0, 0), "NULO") & "|"
    locHistorico = locHistorico & If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).DtFinalValidade), VB6Methods.Format6(locHistoricoSalarialWork(1).DtFinalValidade, "dd/mm/yyyy", 0, 0), "NULO") & "|"
    locHistorico = locHistorico & If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).DtInicioValidadeFixo), VB6Methods.Format6(locHistoricoSalarialWork(1).DtInicioValidadeFixo, "dd/mm/yyyy", 0, 0), "NULO") & "|"
    locHistorico = locHistorico & If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).DtFinalValidadeFixo), VB6Methods.Format6(locHistoricoSalarialWork(1).DtFinalValidadeFixo, "dd/mm/yyyy", 0, 0), "NULO") & "|"
    locHistorico = locHistorico & locHistoricoSalarialWork(1).cdIndicadorSalarioFixo & "|" & locHistoricoSalarialWork(1).cdIndicadorSalarioFaixa & "|"
    locHistorico = locHistorico & locHistoricoSalarialWork(1).tpPagamento & "|" & locHistoricoSalarialWork(1).vlCotacaoIndicadorFaixa & "|" & locHistoricoSalarialWork(1).vlCotacaoIndicadorFixo & "|"
    ' A blank hour count is sent as 0, and the current timestamp from Now goes in before the
    ' simulated flag.
    locHistorico = locHistorico & (If(Trim(locHistoricoSalarialWork(1).NrHorasSalario) = "", CObj(0), locHistoricoSalarialWork(1).NrHorasSalario) & "|" & Now & "|" & locHistoricoSalarialWork(1).inSimulado & "|")

    ' The call prefix is service number 3 followed by the update action, then the history string;
    ' no property dictionary is passed.
    If (Not locRegHist.Servico(CStr(3) & "|" & CStr(enuH_ServicoClasseHistorico.Servico_Atualiza) & "|" & locHistorico, Nothing)) Then
      locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
      locNrErro.Value = VB6Methods.Str6(Err.Number)
      ' ErrorToString with no argument returns the message of the current Err. A message
      ' containing "violada" is reported as a duplicate record; any other message is translated by
      ' supRetornaErroTraduzido.
      If InStr(ErrorToString, "violada") > 0 Then
        locdsErro = "Registro Duplo"
      Else
        locdsErro = supRetornaErroTraduzido(Err, True)
      End If
      glbItemSelect = locItemSelect
      glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
      VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
      glbTotalErros = glbTotalErros + 1
      ' -1 is the VB True value. It marks the whole import as cancelled for the caller once this
      ' error line is written.
      locProcessoCancelado = -1
      glbSnapShot.Close()
      Exit Sub
    End If

    'Altera pessoa
    'Troca o Cargo ou o Motivo ou o Paramento em Evolução do Funcionário
    locItem = VB6Methods.CreateObject6("Scripting.Dictionary", "")
    locItem.CompareMode = 1
    ' For the second call the history string is replaced by the word "propriedades"; the actual
    ' values travel in the dictionary.
    locHistorico = "propriedades"
    locItem("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
    locItem("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza
    locItem("tpRegistro") = 0

    locItem("cdCargo") = locHistoricoSalarialWork(1).CdCargo 'Para nao ler todos os ITens do Funcionário
    locItem("cdFuncaoCargo") = TrataNulo(locHistoricoSalarialWork(1).cdFuncao, "S")
    locItem("nrNivelCargo") = locHistoricoSalarialWork(1).nrNivelCargo
    ' Fields this import does not supply are sent as fixed 0 or -1 values rather than read from
    ' the file or the database.
    locItem("cdMotivoCargo") = 0
    locItem("cdFilial") = -1
    locItem("cdLocalTrabalho") = -1
    locItem("cdLocalContracheque") = -1
    locItem("cdEstruturaSalarial") = locHistoricoSalarialWork(1).cdEstruturaSalarial
    locItem("cdGrupoFaixaSalarial") = locHistoricoSalarialWork(1).cdGrupoSalarioFaixa
    locItem("nrSequenciaFaixa") = locHistoricoSalarialWork(1).nrSequenciaFaixa
    locItem("tpPagamento") = locHistoricoSalarialWork(1).tpPagamento
    locItem("vlSalarioFaixa") = locHistoricoSalarialWork(1).vlSalarioFaixa
    locItem("vlCotacaoIndicadorFaixa") = locHistoricoSalarialWork(1).vlCotacaoIndicadorFaixa
    locItem("dtInicioFaixa") = If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).dtValidade), VB6Methods.Format6(locHistoricoSalarialWork(1).dtValidade, "dd/mm/yyyy", 0, 0), "NULO")
    locItem("dtFinalFaixa") = If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).DtFinalValidade), VB6Methods.Format6(locHistoricoSalarialWork(1).DtFinalValidade, "dd/mm/yyyy", 0, 0), "NULO")

    locItem("vlSalarioFixo") = locHistoricoSalarialWork(1).vlSalario
    locItem("vlCotacaoIndicadorFixo") = locHistoricoSalarialWork(1).vlCotacaoIndicadorFixo
    locItem("dtInicioFixo") = If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).DtInicioValidadeFixo), VB6Methods.Format6(locHistoricoSalarialWork(1).DtInicioValidadeFixo, "dd/mm/yyyy", 0, 0), "NULO")
    locItem("dtFinalFixo") = If(VB6Methods.IsDate6(locHistoricoSalarialWork(1).DtFinalValidadeFixo), VB6Methods.Format6(locHistoricoSalarialWork(1).DtFinalValidadeFixo, "dd/mm/yyyy", 0, 0), "NULO")
    locItem("cdMotivoSalario") = locHistoricoSalarialWork(1).CdMotivo
    locItem("cdVinculoEmpregaticio") = 0

    locItem("cdGrupoFuncional") = 0
    locItem("nrBancoCC") = -1
    locItem("nrAgenciaCC") = -1
    locItem("nrContaCC") = -1
    locItem("dgContaCC") = -1
    locItem("tpContaCC") = -1
    locItem("cdAgenteNocivo") = -1
    ' Origem records the name of the form that owns this controller, taken through its ISUControl
    ' interface.
    locItem("Origem") = CType(Form, SUControls.ISUControl).Name

    ' Service number 21 with the update action. A failure is logged the same way as the first
    ' call, and both object references are released before leaving.
    If (Not locRegHist.Servico(CStr(21) & "|" & CStr(enuH_ServicoClasseHistorico.Servico_Atualiza) & "|" & locHistorico, locItem)) Then
      locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
      locNrErro.Value = VB6Methods.Str6(Err.Number)
      If InStr(ErrorToString, "violada") > 0 Then
        locdsErro = "Registro Duplo"
      Else
        locdsErro = supRetornaErroTraduzido(Err, True)
      End If
      glbItemSelect = locItemSelect
      glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
      VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
      glbTotalErros = glbTotalErros + 1
      locProcessoCancelado = -1
      glbSnapShot.Close()
      locRegHist = Nothing
      locItem = Nothing
      Exit Sub
    End If
    ' Success path: the record produces no output line.
    locItem = Nothing
    glbSnapShot.Close()
    Exit Sub
' Shared handler for conversion and query failures. It logs the translated error plus the value of
' entry locContConteudoCampo + 1. That entry's translated field name is fitted to 30 characters by
' appending 30 spaces and keeping the first 30. There is no Resume, so the procedure ends after
' the error line and the count.
TratarErro:
    locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
    locNrErro.Value = VB6Methods.Str6(Err.Number)
    locdsErro = supRetornaErroTraduzido(Err, True) & " => " & TabTabelaDBArquivo(locContConteudoCampo + 1).dsConteudoCampo
    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(locContConteudoCampo + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)
    glbTotalErros = glbTotalErros + 1
  End Sub


End Class
