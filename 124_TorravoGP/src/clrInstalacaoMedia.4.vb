' Saves one average-type incidence setting for a pay item from the form into the
' TipoMediaIncidencia table, inserting or updating depending on whether the loaded recordset is
' empty. The save first validates the fields and checks for a dependency loop in the calculation
' sequence. Inside one transaction it then writes the row, refreshes the average formula,
' optionally rewrites calculation sequence numbers, and purges average history from the reference
' date onward. When the pay item is value-based, it can also push the reference basis to every
' average type of that item. After commit it resequences, restores the item's security flag and
' clears the form.
Imports SUControls.SUMaskD
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports Torravo.GP.modComum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrInstalacaoMedia
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Field checks run first, then the loop check, and only then the database work; any early exit
    ''' before the transaction leaves the database untouched.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strMensagem As String
        Dim tipoCorrecao As String = ""
        ' supPermiteGravacao gates the whole save, so a refusal here returns before any field is
        ' examined or any message about fields is shown.
        If Not supPermiteGravacao(Form, False, True) Then Exit Sub
        ' A non-empty message from VerificaVerba means the pay item is not acceptable; the code
        ' field is re-enabled so the user can change it.
        strMensagem = VerificaVerba(CShort(mskcdVerba.Text))
        If Trim(strMensagem) <> "" Then
            Call supSMsgBox(strMensagem, vbExclamation)
            mskcdVerba.Enabled = True
            lbldsVerba.Enabled = mskcdVerba.Enabled
            Call supVoltaCampo(mskcdVerba)
            Exit Sub
        End If
        ' ListIndex -1 means nothing is selected; the code later reads ItemData at ListIndex, so a
        ' selection must exist.
        If cboinMesInicioPeriodo.ListIndex = -1 Then
            Call supSMsgBox("Campo obrigatório!", vbExclamation)
            Call supVoltaCampo(cboinMesInicioPeriodo)
            Exit Sub
        End If
        If Not supNumericoPreenchido(msknrMesesPeriodo, False) Then Exit Sub
        ' The economic indicator is required only while its field is visible.
        If mskcdIndicadorEconomico.Visible Then
            If Not supCampoPreenchido(mskcdIndicadorEconomico) Then Exit Sub
        End If
        If cboinRefBaseMedia.ListIndex = -1 Then
            Call supSMsgBox("Campo obrigatório!", vbExclamation)
            Call supVoltaCampo(cboinRefBaseMedia)
            Exit Sub
        End If
        ' The largest-base count is required only when that option is ticked; any nonzero Value
        ' counts as ticked here, while the divisor test below needs exactly 1.
        If chkinMaiorBase.Value Then If Not supNumericoPreenchido(msknrMaiorBase, False) Then Exit Sub
        If chkConsideraDivisor.Value = 1 Then If Not supCampoPreenchido(mskNumeroDivisor) Then Exit Sub
        If supAmbienteDesktop() Then
            pnlAviso.Visible = True
            pnlAviso.Refresh()
        End If
        ' locAtualizar is cleared before the loop check so the sequence rewrite further down runs
        ' only if it becomes nonzero during this save.
        locAtualizar = 0
        ' A result of -1 means this pay item would create a dependency in the calculation
        ' sequence; the save stops and the warning panel and pointer are reset.
        If Verifica_Loop_Verba(CShort(mskcdVerba.Text)) = -1 Then
            Call supSMsgBox("Verba gera dependência na Sequência de Cálculo", vbExclamation)
            mskcdVerba.Enabled = True
            lbldsVerba.Enabled = mskcdVerba.Enabled
            Call supVoltaCampo(mskcdVerba)
            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
                pnlAviso.Refresh()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

            If supFMsgBox("Deseja visualizar o arquivo de críticas ?", vbYesNo + vbQuestion, 0) = vbYes Then

            End If
            Exit Sub
        End If
        ' Errors from here on jump to Processo_Errado, including failures inside the transaction
        ' opened below.
        On Error GoTo Processo_Errado
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' Paired with the "S" call after commit; the "N" state stays in place if the save ends
        ' early or fails.
        Call Atualiza_Seguranca_Verba("N")
        ' Correction type code: unticked gives "N"; otherwise the chosen option gives "S", "U" or
        ' "V", and "H" when none of those three is selected.
        If chkinCorrecao.Value Then
            If optIe.Value Then
                tipoCorrecao = "S"
            ElseIf optValor.Value Then
                tipoCorrecao = "U"
            ElseIf optValorMesCalculo.Value Then
                tipoCorrecao = "V"
            Else
                tipoCorrecao = "H"
            End If
        Else
            tipoCorrecao = "N"
        End If
        '-- INICIO GRAVAÇÃO ---------------------------------------

        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Every statement up to supCommitTrans belongs to this transaction.
        supBeginTrans()
        ' An empty recordset means no row exists for this item and average type, so a new row is
        ' inserted; otherwise the existing row is updated.
        If snpTipoMediaIncidencia.EOF Then
            glbSQL = "INSERT INTO TipoMediaIncidencia ("
            glbSQL = glbSQL & "cdTipoMedia, "
            glbSQL = glbSQL & "cdVerba, "
            glbSQL = glbSQL & "inMesInicioPeriodo, "
            glbSQL = glbSQL & "NrMesesPeriodo, "
            glbSQL = glbSQL & "inRefBaseMedia, "
            glbSQL = glbSQL & "inAnoCalculo, "
            glbSQL = glbSQL & "inCorrecao, "
            glbSQL = glbSQL & "inBaseIntegralMes, "
            glbSQL = glbSQL & "inIgnoraMediaVerba, "
            glbSQL = glbSQL & "inConsideraMedia, "
            glbSQL = glbSQL & "inMesesOcorrido, "
            glbSQL = glbSQL & "inMaiorBase, "
            glbSQL = glbSQL & "nrMaiorBase, "
            glbSQL = glbSQL & "cdIndicadorEconomico,"
            glbSQL = glbSQL & "cdVerbaBase,"
            glbSQL = glbSQL & "inMediaMesFerias, "
            glbSQL = glbSQL & "inConsiderarDiasLancados,"
            glbSQL = glbSQL & "inMaiorValor,"
            glbSQL = glbSQL & "inConsideraMovtoContr,"
            glbSQL = glbSQL & "nrOcorrencias,"
            glbSQL = glbSQL & "inRetificacao,"
            glbSQL = glbSQL & "inMediaMesAfastamento,"
            glbSQL = glbSQL & "inMediaDSR,"
            glbSQL = glbSQL & "inMesesTrabSemAfast,"
            glbSQL = glbSQL & "inConsMedSalHor,"
            glbSQL = glbSQL & "inConsideraHorasMesFerias,"
            glbSQL = glbSQL & "nrDivisorMedia,"
            glbSQL = glbSQL & "inDesprezaMesFerias)"
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskcdTipoMedia.Text)
            glbSQL = glbSQL & ", " & Val(mskcdVerba.Text)
            glbSQL = glbSQL & ", " & CStr(cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.ListIndex))
            glbSQL = glbSQL & ", " & Val(msknrMesesPeriodo.Text)
            glbSQL = glbSQL & ", " & CStr(cboinRefBaseMedia.ItemData(cboinRefBaseMedia.ListIndex))
            ' Text flags are wrapped in double quotes with supDuplicaAspas doubling any embedded
            ' quote.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinAnoCalculo.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(tipoCorrecao) & Chr(34)

            ' Base-integral flag: "S" if the second box is ticked, else "I" if the first is, else
            ' "N". For example, first ticked and second unticked gives "I".
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinBaseIntegralMes2.Value, "S", If(chkinBaseIntegralMes1.Value, "I", "N"))) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkIgnoraMediaVerba.Value, "S", "N")) & Chr(34)
            ' Always the opposite of the base-integral choice: "S" only when neither base-integral
            ' box is ticked. With the first ticked it is "N".
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinBaseIntegralMes2.Value, "N", If(chkinBaseIntegralMes1.Value, "N", "S"))) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinMesesOcorrido.Value, "S", "N")) & Chr(34)

            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinMaiorBase.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", " & Val(msknrMaiorBase.Text)
            glbSQL = glbSQL & ", " & Val(mskcdIndicadorEconomico.Text)
            glbSQL = glbSQL & ", " & Val(mskcdVerbaBase.Text)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinMediaMesFerias.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinConsiderarDiasLancados.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(chkinMaiorValor.Value, "S", "N")) & Chr(34)
            ' These columns take the literal text True or False from the Boolean concatenation
            ' rather than the S/N codes used above.
            glbSQL = glbSQL & ", " & If(chkinConsideraMovtoContr.Value, True, False)
            glbSQL = glbSQL & ", " & Val(msknrOcorrencias.Text)
            glbSQL = glbSQL & ", " & If(chkinRetificacao.Value, True, False)
            glbSQL = glbSQL & ", " & If(chkConsiderarAfastMat.Value, True, False)
            glbSQL = glbSQL & ", " & If(chkDSRFerias.Value, True, False)
            glbSQL = glbSQL & ", " & If(chkinMesesTrabSemAfast.Value, True, False)
            glbSQL = glbSQL & ", " & If(chkConsMedSalHor.Value, True, False)
            glbSQL = glbSQL & ", " & If(chkinConsideraHorasMesFerias.Value, True, False)
            glbSQL = glbSQL & ", " & Val(mskNumeroDivisor.Text)
            glbSQL = glbSQL & ", " & If(chkinDesprezaMesFerias.Value, True, False)

            glbSQL = glbSQL & ")"
            ' The parameter log entry is written before the INSERT itself is executed.
            eSocial_LogParametrosCalculo_Grava("Verbas Media", "INC TIPOMEDIAINCIDENCIA - cdVerba:" & mskcdVerba.Text & "cdTipoMedia : " & mskcdTipoMedia.Text)
        Else
            ' The key columns are set to the same values used in the WHERE clause, so the row's
            ' identity is unchanged.
            glbSQL = "UPDATE TipoMediaIncidencia SET "
            glbSQL = glbSQL & "cdTipoMedia = " & Val(mskcdTipoMedia.Text)
            glbSQL = glbSQL & ", cdVerba = " & Val(mskcdVerba.Text)
            glbSQL = glbSQL & ", inMesInicioPeriodo = " & CStr(cboinMesInicioPeriodo.ItemData(cboinMesInicioPeriodo.ListIndex))
            glbSQL = glbSQL & ", NrMesesPeriodo = " & Val(msknrMesesPeriodo.Text)
            glbSQL = glbSQL & ", inRefBaseMedia = " & CStr(cboinRefBaseMedia.ItemData(cboinRefBaseMedia.ListIndex))
            glbSQL = glbSQL & ", inAnoCalculo = " & Chr(34) & supDuplicaAspas(If(chkinAnoCalculo.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", inCorrecao = " & Chr(34) & supDuplicaAspas(tipoCorrecao) & Chr(34)
            glbSQL = glbSQL & ", inBaseIntegralMes = " & Chr(34) & supDuplicaAspas(If(chkinBaseIntegralMes2.Value, "S", If(chkinBaseIntegralMes1.Value, "I", "N"))) & Chr(34)
            glbSQL = glbSQL & ", inIgnoraMediaVerba = " & Chr(34) & supDuplicaAspas(If(chkIgnoraMediaVerba.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", inConsideraMedia = " & Chr(34) & supDuplicaAspas(If(chkinBaseIntegralMes2.Value, "N", If(chkinBaseIntegralMes1.Value, "N", "S"))) & Chr(34)
            glbSQL = glbSQL & ", inMesesOcorrido = " & Chr(34) & supDuplicaAspas(If(chkinMesesOcorrido.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", inMaiorBase = " & Chr(34) & supDuplicaAspas(If(chkinMaiorBase.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", nrMaiorBase = " & Val(msknrMaiorBase.Text)
            glbSQL = glbSQL & ", cdIndicadorEconomico =" & Val(mskcdIndicadorEconomico.Text)
            glbSQL = glbSQL & ", cdVerbaBase =" & Val(mskcdVerbaBase.Text)
            glbSQL = glbSQL & ", inMediaMesFerias = " & Chr(34) & supDuplicaAspas(If(chkinMediaMesFerias.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", inConsiderarDiasLancados = " & Chr(34) & supDuplicaAspas(If(chkinConsiderarDiasLancados.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", inMaiorValor =" & Chr(34) & supDuplicaAspas(If(chkinMaiorValor.Value, "S", "N")) & Chr(34)
            glbSQL = glbSQL & ", inConsideraMovtoContr = " & If(chkinConsideraMovtoContr.Value, True, False)
            glbSQL = glbSQL & ", nrOcorrencias =" & Val(msknrOcorrencias.Text)
            glbSQL = glbSQL & ", inRetificacao =" & If(chkinRetificacao.Value, True, False)
            glbSQL = glbSQL & ", inMediaMesAfastamento =" & If(chkConsiderarAfastMat.Value, True, False)
            glbSQL = glbSQL & ", inMediaDSR =" & If(chkDSRFerias.Value, True, False)
            glbSQL = glbSQL & ", inMesesTrabSemAfast =" & If(chkinMesesTrabSemAfast.Value, True, False)
            glbSQL = glbSQL & ", inConsMedSalHor =" & If(chkConsMedSalHor.Value, True, False)
            glbSQL = glbSQL & ", inConsideraHorasMesFerias = " & If(chkinConsideraHorasMesFerias.Value, True, False)
            glbSQL = glbSQL & ", nrDivisorMedia = " & Val(mskNumeroDivisor.Text)
            glbSQL = glbSQL & ", inDesprezaMesFerias = " & If(chkinDesprezaMesFerias.Value, True, False)

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdVerba = " & Val(mskcdVerba.Text)
            glbSQL = glbSQL & " AND cdTipoMedia = " & Val(mskcdTipoMedia.Text)
            eSocial_LogParametrosCalculo_Grava("Verbas Media", "ALT TIPOMEDIAINCIDENCIA - cdVerba:" & mskcdVerba.Text & "cdTipoMedia : " & mskcdTipoMedia.Text)

        End If
        ' supCreateRecordset runs the INSERT or UPDATE built above; a False result goes to the
        ' error handler inside the open transaction.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetSomenteLeitura, glbPlataforma) Then GoTo Processo_Errado
        ' The log label again uses the EOF test to choose between INC and ALT, matching the branch
        ' taken above.
        Call supLogAtualizacao(sbbButtonBar.Menu, If(snpTipoMediaIncidencia.EOF, "INC", "ALT") & " TipoMediaIncidencia - cdTipoMedia:" & mskcdTipoMedia.Text & ";cdVerba:" & mskcdVerba.Text)
        ' Atualiza_Formula_Media runs inside the same transaction, so a failure there goes to the
        ' error handler before commit.
        If Not Atualiza_Formula_Media() Then GoTo Processo_Errado
        If locAtualizar Then
            ' arrayVerbaSequencia is read from index 1, so any element at index 0 is never
            ' written.
            For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                ' The desktop panel shows the item code padded to four digits, e.g. 37 becomes
                ' 0037.
                If supAmbienteDesktop() Then pnlAviso.Caption = "Aguarde... Atualizando Sequência das Verbas (" & VB6Methods.Format6(arrayVerbaSequencia(x).cdVerba, "0000", 0, 0) & ")"
                glbSQL = "UPDATE Verba SET "
                glbSQL = glbSQL & "sqCalculo = " & CStr(arrayVerbaSequencia(x).SqCalculo)
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "CdVerba = " & CStr(arrayVerbaSequencia(x).cdVerba)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetSomenteLeitura, glbPlataforma) Then GoTo Processo_Errado
            Next
        End If

        ' Cached averages for this type and pay item are removed from glbDtRef onward, with the
        ' date in month-first order between # delimiters.
        glbSQL = "Delete * from HistoricoMedia"
        glbSQL = glbSQL & " where cdTipoMedia =" & Val(mskcdTipoMedia.Text)
        glbSQL = glbSQL & "   and dtCompetencia >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and cdVerbaIncidencia =" & Val(mskcdVerba.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetSomenteLeitura, glbPlataforma) Then GoTo Processo_Errado

        ' An "R" lookup returning "V" marks a value-referenced pay item; only then can the
        ' reference basis spread to its other average types.
        If Procuraverba(Val(mskcdVerba.Text), "R") = "V" Then
            ' Positions 2 and 3 in the combo are the ones the message treats as hours-based. The
            ' UPDATE has no cdTipoMedia filter, so it rewrites every average type of this pay
            ' item.
            If cboinRefBaseMedia.ListIndex = 2 Or cboinRefBaseMedia.ListIndex = 3 Then
                supSMsgBox("A referência desta verba é em valor e a referência da Média é em Horas. Todos os tipos de médias para desta verba serão Alterados.", vbExclamation)
                glbSQL = "UPDATE TipoMediaIncidencia SET "
                glbSQL = glbSQL & " inRefBaseMedia = " & CStr(cboinRefBaseMedia.ItemData(cboinRefBaseMedia.ListIndex))
                glbSQL = glbSQL & ", cdVerbaBase =" & Val(mskcdVerbaBase.Text)
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "cdVerba = " & Val(mskcdVerba.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetSomenteLeitura, glbPlataforma) Then GoTo Processo_Errado
                eSocial_LogParametrosCalculo_Grava("Verbas Media", "ALT TipoMediaIncidencia - cdVerba:" & mskcdVerba.Text & " inRefBaseMedia: " & CStr(cboinRefBaseMedia.ItemData(cboinRefBaseMedia.ListIndex)) & "cdVerbaBase : " & Val(mskcdVerbaBase.Text))
            Else
                ' The else branch compares the stored inRefBaseMedia code (3 or 4) from the loaded
                ' recordset, not the combo position. A previous hours basis is replaced across all
                ' average types of the item.
                If Not snpTipoMediaIncidencia.EOF Then
                    If snpTipoMediaIncidencia("inRefBaseMedia").Value = 3 Or snpTipoMediaIncidencia("inRefBaseMedia").Value = 4 Then
                        supSMsgBox("A referência desta verba é em valor e a referência anterior da Média era em Horas. Todos os tipos de médias para desta verba serão Alterados.", vbExclamation)
                        glbSQL = "UPDATE TipoMediaIncidencia SET "
                        glbSQL = glbSQL & " inRefBaseMedia = " & CStr(cboinRefBaseMedia.ItemData(cboinRefBaseMedia.ListIndex))
                        glbSQL = glbSQL & ", cdVerbaBase = " & Val(mskcdVerbaBase.Text)
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & "cdVerba = " & Val(mskcdVerba.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetSomenteLeitura, glbPlataforma) Then GoTo Processo_Errado
                    End If
                End If
                ' This log entry is written whether or not the update above ran.
                eSocial_LogParametrosCalculo_Grava("Verbas Media", "ALT TipoMediaIncidencia - cdVerba:" & mskcdVerba.Text & " inRefBaseMedia: " & CStr(cboinRefBaseMedia.ItemData(cboinRefBaseMedia.ListIndex)) & "cdVerbaBase : " & Val(mskcdVerbaBase.Text))
            End If
        End If

        ' Resequencing and the security flag reset run after commit, outside the transaction.
        supCommitTrans()
        Call Resequencializar(10000)
        Call Atualiza_Seguranca_Verba("S")
        Call supLimpaForm(Form)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
            pnlAviso.Refresh()
        End If
        Exit Sub
Processo_Errado:

            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
                pnlAviso.Refresh()
            End If
            ' supVerificaErro decides the outcome: 1 resumes at the failing statement, 2 falls
            ' through to clearing the form and resetting the pointer, and any other value exits
            ' with the form left as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            Call supLimpaForm(Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub
End Class
