' Builds the screen for a twelve-file portal export by combining availability flags with a
' per-year "already sent" record. Form_Load reads the institution type from Parametros, defaulting
' to 1, and sets help ids. When the entry system is "IAcetil", it also points the global database
' variables at the CP database. Form_Activate resolves the output directory, taking it from
' ParametrosIntegracaoPM when the system is integrated, and closes the form if that directory is
' missing. AtualizaTela reads, or creates, the PM_Parametros row for the UG and movement year. It
' then sets each file's status label and may disable its checkbox. The availability fields it
' tests (locTA, locEOR, locEX1 to locEX7, locOARP, locOAD1 to locOAD7, locBO, locDM) must already
' hold their values, because it only reads them.
#Region "Imports"

Imports GARMETIX.Financeira.Dominio

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports VBLibrary

#End Region

Partial Public Class frmGeracaoArquivosPortal
    Inherits SUControls.SUForm

#Region "Private Methods"

    ''' <summary>
    ''' Works in two phases: first it obtains the twelve-character sent-flag string in
    ''' locidSituacaoMes, then it sets lbl01(n-1) and chk0n for each file n. On any query failure it
    ''' sets locErro and returns before touching labels. This method only ever sets Enabled to
    ''' False, so it never turns a checkbox back on.
    ''' </summary>
    Private Sub AtualizaTela()

        ' Val then CStr normalises the UG to a plain number, so "0012" becomes "12" and
        ' non-numeric text becomes 0. The year comes from the global movement date, giving one row
        ' per UG and year.
        glbSQL = "Select * From PM_Parametros"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CStr(Val(parUG.Value))
        glbSQL = glbSQL & " AND dtAnoMovimento = " & Year(VariaveisGlobais.glbDtMovimento)

        ' On success, snpPMParametro holds a static snapshot of the matching row, if any. On
        ' failure, locErro tells the caller that nothing was refreshed.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenStatic, glbPlataforma, snpPMParametro) Then
            locErro = True
            Exit Sub
        End If

        ' EOF means no row exists yet for this UG and year. The snapshot is closed before the
        ' INSERT runs against the same table.
        If snpPMParametro.EOF Then
            snpPMParametro.Close()
            ' REGISTRO NAO EXISTE NA TABELA DO MOVIMENTO
            ' INCLUI O REGISTRO DO PARAMETRO DA UG+ANO PARA CODIFICAR O SIA e SOF
            ' tratamento devido ao codigo para o programador ler melhor

            glbSQL = "INSERT INTO PM_Parametros ("
            ' Only these three columns are supplied, so any other PM_Parametros column takes
            ' whatever the table gives it by default.
            glbSQL = glbSQL & "cdUnidadeGestora, dtAnoMovimento, idSituacaoMes) "

            ' idSituacaoMes starts as twelve "0" characters, one position per file, so a new year
            ' begins with no file marked as sent.
            glbSQL = glbSQL & "VALUES (" & CStr(Val(mskcdUG.Text)) & ", " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & _
                     ", """ & supDuplicaAspas("000000000000") & """)"

            ' An action statement, so 0 and no recordset argument are passed. A failure here
            ' leaves the row missing and sets locErro, as the read does.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenDynaset, glbPlataforma) Then
                locErro = True
                Exit Sub
            End If

            ' Mirrors the inserted value locally, so the checks below treat every file as not yet
            ' sent without re-reading the table.
            locidSituacaoMes.Value = "000000000000"

        Else

            ' Position n of this string is the sent flag for file n. For example, "101000000000"
            ' marks files 01 and 03 as already sent.
            locidSituacaoMes.Value = snpPMParametro("idSituacaoMes").Value

            ' Closed only after the value is copied, since the field read needs an open recordset.
            snpPMParametro.Close()

        End If

        'ENTIDADES
        If locTipoInstituicao = 1 Then

            '01 - Planos de Contas Aplicáveis
            If locTA(1) = True And locOARP = True And locOAD1 = True And locOAD2 = True And locOAD3 = True And locOAD4 = True And locOAD5 = True And locOAD6 = True And locOAD7 = True Then
                ' This branch runs for institution type 1, which is also the default when
                ' Parametros has no row. Each file starts as "A Enviar" and becomes "Já Enviado,
                ' Disponível" when its flag character is "1". Mid past the end of a short string
                ' returns "", so a missing position counts as not sent.
                lbl01(0).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 1, 1) = "1" Then
                    lbl01(0).Caption = "Já Enviado, Disponível"
                End If
            Else
                ' When a file is unavailable, the caption still shows whether it was sent, but the
                ' checkbox is disabled in both cases, so it cannot be selected for generation.
                lbl01(0).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 1, 1) = "1" Then
                    lbl01(0).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk01.Enabled = False
            End If

            '02 - Plano de Contas Deliberado por Órgão Regional do PL
            If locTA(2) = True And locEOR(1) = True And locEX1(1) = True And locEX2(1) = True And locEX3(1) = True And locEX4(1) = True And locEX5(1) = True And locEX6(1) = True And locEX7(1) = True Then
                ' Even-numbered files n use index n/2 of locEOR and locEX1 to locEX7. File 02 uses
                ' index 1, file 04 uses index 2, and so on up to file 12 with index 6. In this
                ' branch locTA(n) must also be True.
                lbl01(1).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 2, 1) = "1" Then
                    lbl01(1).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(1).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 2, 1) = "1" Then
                    lbl01(1).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk02.Enabled = False
            End If

            '03 - Planos de Contas Implantados
            If locTA(3) = True Then
                ' Odd-numbered files 03, 05, 07, 09 and 11 depend on locTA(n) alone, with no other
                ' flag involved.
                lbl01(2).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 3, 1) = "1" Then
                    lbl01(2).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(2).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 3, 1) = "1" Then
                    lbl01(2).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk03.Enabled = False
            End If

            '04 - Regimes de Previdência Implantados
            If locTA(4) = True And locEOR(2) = True And locEX1(2) = True And locEX2(2) = True And locEX3(2) = True And locEX4(2) = True And locEX5(2) = True And locEX6(2) = True And locEX7(2) = True Then
                ' Same rule as file 02, with array index 2. All nine flags must be True, so a
                ' single False among them makes file 04 unavailable.
                lbl01(3).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 4, 1) = "1" Then
                    lbl01(3).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(3).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 4, 1) = "1" Then
                    lbl01(3).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk04.Enabled = False
            End If

            '05 - Categorias de Vínculos Previdenciários
            If locTA(5) = True Then
                lbl01(4).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 5, 1) = "1" Then
                    lbl01(4).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(4).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 5, 1) = "1" Then
                    lbl01(4).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk05.Enabled = False
            End If

            '06 - Vínculos dos Regimes de Previdência
            If locTA(6) = True And locEOR(3) = True And locEX1(3) = True And locEX2(3) = True And locEX3(3) = True And locEX4(3) = True And locEX5(3) = True And locEX6(3) = True And locEX7(3) = True Then
                ' File 06 checks index 3 of the arrays, following the n/2 mapping.
                lbl01(5).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 6, 1) = "1" Then
                    lbl01(5).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(5).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 6, 1) = "1" Then
                    lbl01(5).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk06.Enabled = False
            End If

            '07 - Funções Implantadas
            If locTA(7) = True Then
                lbl01(6).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 7, 1) = "1" Then
                    lbl01(6).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(6).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 7, 1) = "1" Then
                    lbl01(6).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk07.Enabled = False
            End If

            '08 - Vínculos dos Órgãos de Appb
            If locTA(8) = True And locEOR(4) = True And locEX1(4) = True And locEX2(4) = True And locEX3(4) = True And locEX4(4) = True And locEX5(4) = True And locEX6(4) = True And locEX7(4) = True Then
                ' File 08 checks index 4 of the arrays.
                lbl01(7).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 8, 1) = "1" Then
                    lbl01(7).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(7).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 8, 1) = "1" Then
                    lbl01(7).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk08.Enabled = False
            End If

            '09 - Códigos de Retorno do SIAPAS
            If locTA(9) = True Then
                lbl01(8).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 9, 1) = "1" Then
                    lbl01(8).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(8).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 9, 1) = "1" Then
                    lbl01(8).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk09.Enabled = False
            End If

            '10 - Direitos Previdenciários
            If locTA(10) = True And locEOR(5) = True And locEX1(5) = True And locEX2(5) = True And locEX3(5) = True And locEX4(5) = True And locEX5(5) = True And locEX6(5) = True And locEX7(5) = True Then
                ' File 10 checks index 5 of the arrays.
                lbl01(9).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 10, 1) = "1" Then
                    lbl01(9).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(9).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 10, 1) = "1" Then
                    lbl01(9).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk10.Enabled = False
            End If

            '11 - Motivos de Desligamento de Segurados
            If locTA(11) = True Then
                lbl01(10).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 11, 1) = "1" Then
                    lbl01(10).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(10).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 11, 1) = "1" Then
                    lbl01(10).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk11.Enabled = False
            End If

            '12 - Todo o Movimento das Contas Contábeis de 3o. Nível
            If locTA(12) = True And locEOR(6) = True And locEX1(6) = True And locEX2(6) = True And locEX3(6) = True And locEX4(6) = True And locEX5(6) = True And locEX6(6) = True And locEX7(6) = True And locBO = True And locDM = True Then
                ' File 12 is the only one that also needs locBO and locDM, on top of locTA(12) and
                ' index 6 of the arrays. It therefore has eleven conditions in total.
                lbl01(11).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 12, 1) = "1" Then
                    lbl01(11).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(11).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 12, 1) = "1" Then
                    lbl01(11).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk12.Enabled = False
            End If

        Else 'Se for ITG

            '01 - Planos de Contas Aplicáveis
            If locOARP = True And locOAD1 = True And locOAD2 = True And locOAD3 = True And locOAD4 = True And locOAD5 = True And locOAD6 = True And locOAD7 = True Then
                ' For any other institution type, the composite conditions drop the locTA term.
                ' For example, file 01 depends only on locOARP and locOAD1 to locOAD7, and the
                ' even files depend only on locEOR and locEX1 to locEX7 at index n/2.
                lbl01(0).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 1, 1) = "1" Then
                    lbl01(0).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(0).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 1, 1) = "1" Then
                    lbl01(0).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk01.Enabled = False
            End If

            '02 - Plano de Contas Deliberado por Órgão Regional do PL
            If locEOR(1) = True And locEX1(1) = True And locEX2(1) = True And locEX3(1) = True And locEX4(1) = True And locEX5(1) = True And locEX6(1) = True And locEX7(1) = True Then
                ' The sent-flag position still matches the file number here, so character 2
                ' governs file 02 exactly as in the first branch.
                lbl01(1).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 2, 1) = "1" Then
                    lbl01(1).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(1).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 2, 1) = "1" Then
                    lbl01(1).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk02.Enabled = False
            End If

            '03 - Planos de Contas Implantados
            If locTA(3) = True Then
                ' Odd files still test locTA(n) in this branch. Only the text for the unavailable
                ' case differs from the first branch.
                lbl01(2).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 3, 1) = "1" Then
                    lbl01(2).Caption = "Já Enviado, Disponível"
                End If
            Else
                ' Unlike the first branch, the unavailable case shows "Arquivo não é Gerado"
                ' without looking at the sent flag. A file marked "1" in position 3 therefore
                ' gives no hint that it was sent before.
                lbl01(2).Caption = "Arquivo não é Gerado"
                ' desabilita 
                chk03.Enabled = False
            End If

            '04 - Regimes de Previdência Implantados
            If locEOR(2) = True And locEX1(2) = True And locEX2(2) = True And locEX3(2) = True And locEX4(2) = True And locEX5(2) = True And locEX6(2) = True And locEX7(2) = True Then
                ' File 04 uses array index 2, without the locTA(4) term required in the first
                ' branch.
                lbl01(3).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 4, 1) = "1" Then
                    lbl01(3).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(3).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 4, 1) = "1" Then
                    lbl01(3).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk04.Enabled = False
            End If

            '05 - Categorias de Vínculos Previdenciários
            If locTA(5) = True Then
                lbl01(4).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 5, 1) = "1" Then
                    lbl01(4).Caption = "Já Enviado, Disponível"
                End If
            Else
                ' Same fixed caption as file 03: the sent flag at position 5 is not consulted when
                ' locTA(5) is False.
                lbl01(4).Caption = "Arquivo não é Gerado"
                ' desabilita 
                chk05.Enabled = False
            End If

            '06 - Vínculos dos Regimes de Previdência
            If locEOR(3) = True And locEX1(3) = True And locEX2(3) = True And locEX3(3) = True And locEX4(3) = True And locEX5(3) = True And locEX6(3) = True And locEX7(3) = True Then
                ' File 06 uses array index 3 and keeps the sent and not-sent wording for the
                ' unavailable case.
                lbl01(5).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 6, 1) = "1" Then
                    lbl01(5).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(5).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 6, 1) = "1" Then
                    lbl01(5).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk06.Enabled = False
            End If

            '07 - Funções Implantadas
            If locTA(7) = True Then
                lbl01(6).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 7, 1) = "1" Then
                    lbl01(6).Caption = "Já Enviado, Disponível"
                End If
            Else
                ' File 07 follows the fixed-caption rule for odd files in this branch.
                lbl01(6).Caption = "Arquivo não é Gerado"
                ' desabilita 
                chk07.Enabled = False
            End If

            '08 - Vínculos dos Órgãos de Appb
            If locEOR(4) = True And locEX1(4) = True And locEX2(4) = True And locEX3(4) = True And locEX4(4) = True And locEX5(4) = True And locEX6(4) = True And locEX7(4) = True Then
                ' File 08 uses array index 4.
                lbl01(7).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 8, 1) = "1" Then
                    lbl01(7).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(7).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 8, 1) = "1" Then
                    lbl01(7).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk08.Enabled = False
            End If

            '09 - Códigos de Retorno do SIAPAS
            If locTA(9) = True Then
                lbl01(8).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 9, 1) = "1" Then
                    lbl01(8).Caption = "Já Enviado, Disponível"
                End If
            Else
                ' File 09 also shows the fixed caption and a disabled checkbox when locTA(9) is
                ' False.
                lbl01(8).Caption = "Arquivo não é Gerado"
                ' desabilita 
                chk09.Enabled = False
            End If

            '10 - Direitos Previdenciários
            If locEOR(5) = True And locEX1(5) = True And locEX2(5) = True And locEX3(5) = True And locEX4(5) = True And locEX5(5) = True And locEX6(5) = True And locEX7(5) = True Then
                ' File 10 uses array index 5.
                lbl01(9).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 10, 1) = "1" Then
                    lbl01(9).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(9).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 10, 1) = "1" Then
                    lbl01(9).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk10.Enabled = False
            End If

            '11 - Motivos de Desligamento de Segurados
            If locTA(11) = True Then
                lbl01(10).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 11, 1) = "1" Then
                    lbl01(10).Caption = "Já Enviado, Disponível"
                End If
            Else
                ' File 11 is the last odd file; its unavailable case ignores position 11 of the
                ' flag string.
                lbl01(10).Caption = "Arquivo não é Gerado"
                ' desabilita 
                chk11.Enabled = False
            End If

            '12 - Todo o Movimento das Contas Contábeis de 3o. Nível
            If locEOR(6) = True And locEX1(6) = True And locEX2(6) = True And locEX3(6) = True And locEX4(6) = True And locEX5(6) = True And locEX6(6) = True And locEX7(6) = True And locBO = True And locDM = True Then
                ' locBO and locDM are still required for file 12 in this branch; only locTA(12) is
                ' dropped.
                lbl01(11).Caption = "A Enviar"
                If Mid(locidSituacaoMes.Value, 12, 1) = "1" Then
                    lbl01(11).Caption = "Já Enviado, Disponível"
                End If
            Else
                lbl01(11).Caption = "Não Disponível"
                If Mid(locidSituacaoMes.Value, 12, 1) = "1" Then
                    lbl01(11).Caption = "Já Enviado, Não Disponível"
                End If
                ' desabilita 
                chk12.Enabled = False
            End If

        End If

    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Runs on every activation and leaves the resolved directory in locDsCaminho. If the directory
    ''' does not exist, it closes the form before the user can record anything.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate

        Dim snpParametros As DAORecordset

        ' RECUPERA CAMINHO 
        ' Caso integrado com CP/PM utilizar o caminho configurado na ParametrosIntegracaoPM
        locDsCaminho = glbCaminhoDiretorio
        ' The global directory is the fallback. When integrated, the first row of
        ' ParametrosIntegracaoPM overrides it; an empty table keeps the fallback. If the query
        ' itself fails, the method returns before the directory check.
        If fugIntegradoPM() Then

            glbSQL = "SELECT dsCaminho " & _
                     "FROM ParametrosIntegracaoPM"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, rdOpenStatic, glbPlataforma, snpParametros) Then Exit Sub

            If Not snpParametros.EOF Then
                ' A row whose dsCaminho is blank replaces the fallback with an empty string rather
                ' than keeping the global path.
                locDsCaminho = Trim(snpParametros("dsCaminho").Value)
            End If

            snpParametros.Close()

        End If

        ' Appends the separator held in g_CaracterBarraInvertida only when the last character
        ' differs, so a path that already ends with it is not doubled. An empty path skips this
        ' step.
        If (Trim(locDsCaminho) <> "") Then
            If (Mid(locDsCaminho, VB6Methods.Len6(locDsCaminho), 1) <> g_CaracterBarraInvertida) Then locDsCaminho = locDsCaminho & g_CaracterBarraInvertida
        End If

        ' The Directory attribute makes Dir6 look for a folder. An empty result triggers the
        ' message, disables the Grava button and then closes the form, so nothing can be written
        ' to a missing location.
        If VB6Methods.Dir6(locDsCaminho, FileAttribute.Directory) = "" Then
            supSMsgBox("Diretório não encontrado. Verifique nos Parâmetros do GARMETIX PM (CP / Integrações / Parâmetros)", vbInformation)
            sbbButtonBar.ButtonEnabled("Grava") = False
            SugFechaForm(Me)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' On Error Resume Next makes any failing statement be skipped rather than abort the load. For
    ''' example, if reading idTipoInstituicao raises an error, locTipoInstituicao keeps whatever
    ''' value it held before.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        On Error Resume Next

        Dim snpParametros As DAORecordset

        ' Generic help ids are assigned first, so the specific assignments below override them.
        Call subPoeHelpContexIdObjetos(Me)

        Me.mskcdUG.HelpContextID = 880000003

        ' For the "IAcetil" entry system, the form and all twelve checkboxes share one help id,
        ' replacing the generic ones.
        If SISTEMA_ENTRADA = "IAcetil" Then
            Me.HelpContextID = 4237
            Me.chk01.HelpContextID = 4237
            Me.chk02.HelpContextID = 4237
            Me.chk03.HelpContextID = 4237
            Me.chk04.HelpContextID = 4237
            Me.chk05.HelpContextID = 4237
            Me.chk06.HelpContextID = 4237
            Me.chk07.HelpContextID = 4237
            Me.chk08.HelpContextID = 4237
            Me.chk09.HelpContextID = 4237
            Me.chk10.HelpContextID = 4237
            Me.chk11.HelpContextID = 4237
            Me.chk12.HelpContextID = 4237
        End If

        ' Permissions are applied to the button bar before the form is shown. Form_Activate may
        ' later disable Grava on top of this.
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        glbSQL = "SELECT * FROM Parametros "

        ' If Parametros cannot be read, the load stops here, so the later steps, including the
        ' database redirect for "IAcetil", do not run.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, rdOpenStatic, glbPlataforma, snpParametros) Then Exit Sub

        ' idTipoInstituicao decides which branch AtualizaTela takes. With no row, 1 is used, which
        ' selects the branch that also requires the locTA flags.
        If Not snpParametros.EOF Then
            locTipoInstituicao = snpParametros("idTipoInstituicao").Value
        Else
            locTipoInstituicao = 1
        End If

        ' Closed on both paths, since the recordset stays open whether or not it had rows.
        snpParametros.Close()

        loccdRelatorio = 296

        Me.Tag = "#LIMPAR#"

        ' REDEFINE O glbDatabase DO PARCEIRO
        If SISTEMA_ENTRADA = "IAcetil" Then
            ' These are program-wide variables. After this point, any code that reads glbDatabase,
            ' glbNomeDatabase or glbDataBaseODBC sees the CP database.
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

    End Sub

#End Region

End Class
