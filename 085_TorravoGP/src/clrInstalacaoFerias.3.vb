' Saves one vacation-type configuration from this form to the company database. It first checks
' the required fields on each tab and sends the user to the tab of the first field that fails.
' Once the checks pass, one transaction inserts or updates the InstalacaoFerias row keyed by
' cdTipoFerias. The same transaction deletes and rewrites the absence-range, leave-group and
' absence-group child rows, and reruns the prescription calculation when the prescription months
' changed. After the commit it clears two filter results, records installation history through
' GravaInstalacaoGeral and clears the form. State is shared through glbSQL, the database globals
' and the grid arrays glfAusencia, glfFaltas and locAfastamento.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary.FuncoesBasicasModule
Imports VBLibrary.VB6FileSystemModule
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUGlobaisModule
Imports SULibrary.modSULIB
Imports SUControls
Imports GP.Comum
Imports GP.Dominio
Imports SUControls.Extensions
Imports GARMETIX.GP.Utils

Partial Public Class clrInstalacaoFerias
	Inherits SUControlador

	''' <summary>
	''' Handler for the button bar's save action. Every validation failure leaves before any
	''' database work, so nothing is opened or locked on those paths. When supCampoPreenchido
	''' returns False, the method only switches to tab 0 and leaves; it shows no message of its own
	''' there. The other checks show a message, switch to the tab that holds the field and put focus
	''' back on it through supVoltaCampo.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		' Runtime errors jump to Erro, which only passes the error to supTrataErro. TrataRetorno
		' and Erro1 are reached by explicit GoTo or by falling through, not by this handler.
		On Error GoTo Erro

        If Not supCampoPreenchido(txtDsTipoFerias) Then
            If tabParametrizaFerias.Tab <> 0 Then
                TrocaTab(tabParametrizaFerias, 0)
            End If
            Exit Sub
        Else
            ' Val reads only leading digits, so empty or non-numeric text gives 0 and counts as
            ' missing. For example, "" gives 0 and is rejected, "13" is rejected by the next
            ' check, and "12" passes. The acquisition period must be 1 to 12 months.
            If VB.Val(mskQtMesesAquisicao.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                If tabParametrizaFerias.Tab <> 0 Then
                    TrocaTab(tabParametrizaFerias, 0)
                End If
                supVoltaCampo(mskQtMesesAquisicao)
                Exit Sub
            Else
                If VB.Val(mskQtMesesAquisicao.Text) > 12 Then
                    supSMsgBox("Quantidade meses maior que 12.", vbExclamation)
                    supVoltaCampo(mskQtMesesAquisicao)
                    Exit Sub
                End If
            End If
        End If

        ' The grids are used from index 1, so a UBound6 result of 0 means the absence grid has no
        ' rows. Only row 1 is then checked for days: it needs a nonzero QtDiasFerias or
        ' QtDiasAbono. For example, 0 and 10 passes, while 0 and 0 fails.
        If UBound6(glfAusencia, 1) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            If tabParametrizaFerias.Tab <> 1 Then
                TrocaTab(tabParametrizaFerias, 1)
            End If
            supVoltaCampo(trgAusencia)
            Exit Sub
        Else
            If VB.Val(glfAusencia(1).QtDiasFerias) = 0 And VB.Val(glfAusencia(1).QtDiasAbono) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                If tabParametrizaFerias.Tab <> 1 Then
                    TrocaTab(tabParametrizaFerias, 1)
                End If
                supVoltaCampo(trgAusencia)
                Exit Sub
            End If
        End If
        ' Only the first entry of each group array is checked, and both arrays must already have
        ' an element 1. The save needs a nonzero group code in glfFaltas(1) or in
        ' locAfastamento(1).
        If glfFaltas(1).Codigo = 0 And locAfastamento(1).Codigo = 0 Then
            supSMsgBox("Informe pelo menos um Grupo de Falta ou um Grupo de Afastamento.", vbExclamation)
            If tabParametrizaFerias.Tab <> 2 Then
                TrocaTab(tabParametrizaFerias, 2)
            End If
            supVoltaCampo(TrgFaltas)
            Exit Sub
        End If

        Dim i As Short
                With Me
            ' In VB, And binds tighter than Or, so a leave group is rejected when both flags are
            ' "", "0" or "2", or when Perde equals Suspende. Rows with code 0 are skipped. For
            ' example, Perde "1" with Suspende "2" passes; "1" with "1" fails; "2" with "0" fails.
            ' Exactly one of the two flags must be set to something other than "", "0" or "2".
            For i = 1 To UBound6(locAfastamento, 1)
                If locAfastamento(i).Codigo <> 0 Then
                    If (locAfastamento(i).Perde = "" Or _
                               locAfastamento(i).Perde = "0" Or locAfastamento(i).Perde = "2") And _
                              (locAfastamento(i).Suspende = "" Or _
                               locAfastamento(i).Suspende = "0" Or locAfastamento(i).Suspende = "2") _
                              Or locAfastamento(i).Perde = locAfastamento(i).Suspende Then
                        supSMsgBox("Informe Sim para somente uma das condições, Perde ou Suspende.", vbExclamation)
                        If tabParametrizaFerias.Tab <> 3 Then
                            TrocaTab(tabParametrizaFerias, 3)
                        End If
                        supVoltaCampo(trgAfastamento)
                        Exit Sub
                    End If
                End If
            Next i

            ' The critical months are capped at the concession months, and only when the field is
            ' not empty. For example, critica "18" with concessao "12" becomes "12". An empty
            ' critica is left alone and later saved as Val("") = 0.
            If mskQtMesesCritica.Text <> "" And VB.Val(mskQtMesesCritica.Text) > VB.Val(mskQtMesesConcessao.Text) Then
                mskQtMesesCritica.Text = mskQtMesesConcessao.Text
            End If

            ' The hourglass is reset on the success paths and in case 2 of Erro1.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The record is looked up by the numeric value of the code field, the same key that
            ' the UPDATE's WHERE clause and all child-table statements use.
            glbSQL = "Select * from InstalacaoFerias where cdTipoFerias = " & VB.Val(mskCdTipoFerias.Text)

            ' This recordset decides the branch below: EOF means no row exists and an INSERT is
            ' built, otherwise an UPDATE is built. The recordset stays open until a commit or
            ' rollback path closes it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUDynaset, glbPlataforma, snpInstalacaoFerias) Then Exit Sub

            ' Authorization is checked before the transaction starts, so a denied user causes no
            ' writes.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' One transaction covers the header statement, the child deletes and inserts, and the
            ' prescription run. Each failing step calls supRollback, so a partial save is not
            ' kept.
            supBeginTrans()
            ' On success the body leaves through Exit Sub. The loop comes round again only after
            ' the TrataRetorno branch where the user agrees to re-register a deleted record; the
            ' No answer leaves through Exit Do.
            Do While True
                If snpInstalacaoFerias.EOF Then
                    ' Novo Registro -------------------------------------------------------
                    glbSQL = "INSERT INTO InstalacaoFerias ("
                    ' The column list and the VALUES part below are matched by position. A new
                    ' column needs an entry here, a value in the same position below, and a
                    ' matching assignment in the UPDATE branch.
                    glbSQL = glbSQL & "CdTipoFerias, "
                    glbSQL = glbSQL & "dsTipoFerias, "
                    glbSQL = glbSQL & "QtMesesAquisicao, "
                    glbSQL = glbSQL & "qtMesesConcessao, "
                    glbSQL = glbSQL & "nrMesesPrescricao, "
                    glbSQL = glbSQL & "qtMesesCritica, "
                    glbSQL = glbSQL & "inPgto13Salario, "
                    glbSQL = glbSQL & "inPgtoFerias, "
                    glbSQL = glbSQL & "inFeriasProporcional, "
                    glbSQL = glbSQL & "inPgtoAbono, "
                    glbSQL = glbSQL & "inPgtoMediaFerias, "
                    glbSQL = glbSQL & "inMediaProporcional, "
                    glbSQL = glbSQL & "inPgtoSalarioMesFerias, "
                    glbSQL = glbSQL & "inPgtoDiferencaFerias, "
                    glbSQL = glbSQL & "inPgtoSalarioFamilia, "
                    glbSQL = glbSQL & "InPagtoFeriasDobro, "
                    glbSQL = glbSQL & "inPgtoDiferencaSalario, "
                    glbSQL = glbSQL & "inPgtoDifFeriasProporc, "
                    glbSQL = glbSQL & "inPgtoDifFeriasProporcAberto,"
                    glbSQL = glbSQL & "vlPercTercoFerias, "
                    glbSQL = glbSQL & "vlPercTercoAbono, "
                    glbSQL = glbSQL & "vlPercTercoMedia, "
                    glbSQL = glbSQL & "CdTipoMediaPerAberto, "
                    glbSQL = glbSQL & "CdTipoMediaPerFechado, "
                    glbSQL = glbSQL & "InPagtoFolha, "
                    glbSQL = glbSQL & "inPagarComoAdto, "
                    glbSQL = glbSQL & "InTransicaoVerbas,"
                    glbSQL = glbSQL & "CdTextoCabecalhoRecibo,"
                    glbSQL = glbSQL & "CdTextoDetalheRecibo,"
                    glbSQL = glbSQL & "CdTextoObservacaoRecibo, "
                    glbSQL = glbSQL & "inPagaAdtoAnalitico,"
                    glbSQL = glbSQL & "cdAfastamento,"
                    glbSQL = glbSQL & "inHorasMesCompetencia,"
                    glbSQL = glbSQL & "NR_DIASMESCELETISTA,"
                    glbSQL = glbSQL & "NR_DIASMESESTATUTARIO,"
                    glbSQL = glbSQL & "IN_PAGAADIANTAMENTOLIQUIDO,"
                    glbSQL = glbSQL & "DT_ATEAFASTAMENTOCOLETIVA,"
                    glbSQL = glbSQL & "FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA,"
                    glbSQL = glbSQL & "inTransitarIntegMesInicio)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & VB.Val(mskCdTipoFerias.Text)
                    ' Text values go through supDuplicaAspas and are wrapped in double quotes
                    ' (Chr(34)). The code field is written as a bare number from Val.
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtDsTipoFerias.Text) & Chr(34)
                    glbSQL = glbSQL & ", " & VB.Val(mskQtMesesAquisicao.Text)
                    glbSQL = glbSQL & ", " & VB.Val(mskQtMesesConcessao.Text)
                    glbSQL = glbSQL & ", " & VB.Val(mskMesesPrescricao.Text)
                    glbSQL = glbSQL & ", " & VB.Val(mskQtMesesCritica.Text)
                    ' Flag encodings differ by column and must stay the same in both branches.
                    ' Columns such as inPgto13Salario store quoted "S"/"N" text; others such as
                    ' inFeriasProporcional store -1/0 numbers.
                    If chkinPgto13Salario.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPgtoFerias.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinFeriasProporcional.Value = 1 Then
                        glbSQL = glbSQL & ", -1"
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If
                    If chkinPgtoAbono.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPgtoMediaFerias.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinMediaProporcional.Value = 1 Then
                        glbSQL = glbSQL & ", -1"
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If
                    If chkinPgtoSalarioMesFerias.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPgtoDiferencaFerias.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If

                    ' These two columns use single-quoted literals rather than Chr(34), with the
                    ' same S/N meaning.
                    If chkInPagaSalarioFamilia.Value = 1 Then
                        glbSQL = glbSQL & ", 'S'"
                    Else
                        glbSQL = glbSQL & ", 'N'"
                    End If
                    If chkInPagtoFeriasDobro.Value = 1 Then
                        glbSQL = glbSQL & ", '-1'"
                    Else
                        glbSQL = glbSQL & ", '0'"
                    End If

                    If chkinPgtoDiferencaSalario.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If

                    ' Each pair of option buttons maps to "I" or "P", or to a single space when
                    ' neither is selected. The first pair feeds inPgtoDifFeriasProporc and the
                    ' second inPgtoDifFeriasProporcAberto.
                    If optIntegral.Value = True Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                    ElseIf optProporcional.Value = True Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("P") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    End If
                    If optIntegralAberto.Value = True Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                    ElseIf optProporcionalAberto.Value = True Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("P") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    End If
                    ' A blank percentage becomes 0. Any other text is passed through
                    ' supConverteNumeroFormatoAmericano before it goes into the SQL. With Option
                    ' Strict Off, this If can mix the Integer 0 with the String text.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(Trim(txtVlPercTercoFerias.Text) = "", 0, txtVlPercTercoFerias.Text))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(Trim(txtvlPercTercoAbono.Text) = "", 0, txtvlPercTercoAbono.Text))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(Trim(txtvlPercTercoMedia.Text) = "", 0, txtvlPercTercoMedia.Text))
                    glbSQL = glbSQL & ", " & VB.Val(mskCdTipoMediaPerAberto.Text)
                    glbSQL = glbSQL & ", " & VB.Val(mskCdTipoMediaPerFechado.Text)
                    If chkInPagtoFolha.Value = 1 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPagarComoAdto.Value = 1 Then
                        glbSQL = glbSQL & ", -1"
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If
                    ' Verb transition is stored as "P" when optTransitaVerbasPgto is set and "I"
                    ' when optTransitaVerbasInicio is set.
                    If optTransitaVerbasPgto.Value Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("P") & Chr(34)
                    ElseIf optTransitaVerbasInicio.Value Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                    End If
                    glbSQL = glbSQL & ", " & VB.Val(mskCdTextoCabecalho.Text)
                    glbSQL = glbSQL & ", " & VB.Val(mskCdTextoDetalhe.Text)
                    glbSQL = glbSQL & ", " & VB.Val(mskCdTextoObs.Text)
                    If chkinPagaAdtoAnalitico.Value = 1 Then
                        glbSQL = glbSQL & ",-1"
                    Else
                        glbSQL = glbSQL & ",0"
                    End If
                    glbSQL = glbSQL & "," & VB.Val(mskcdAfastamento.Text)
                    If chkinHorasMesCompetencia.Value = 1 Then
                        glbSQL = glbSQL & ", -1"
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If
                    glbSQL = glbSQL & "," & VB.Val(mskCeletista.Text)
                    glbSQL = glbSQL & "," & VB.Val(mskEstatutario.Text)
                    ' The checkbox Value is appended as a number, without the -1/0 mapping the
                    ' other checkboxes use.
                    glbSQL = glbSQL & "," & chkinPgtoAdiantamento.Value
                    ' DT_ATEAFASTAMENTOCOLETIVA is always written as Null by this save, in both
                    ' branches.
                    glbSQL = glbSQL & ", Null "

                    If chkinPgtoVerbasFerias.Value = 1 Then
                        glbSQL = glbSQL & ", -1"
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If

                    If chkinTransitarIntegMesInicio.Value = 1 Then
                        glbSQL = glbSQL & ", -1"
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If

                    glbSQL = glbSQL & ")"
                    ' i records whether the header was inserted (0) or updated (-1) for the log
                    ' call below. It must be read before the child loops reuse i as their counter.
                    i = 0
                Else
                    ' Atualiza Registro --------------------------------------------------------------------
                    glbSQL = "UPDATE InstalacaoFerias SET "
                    ' Every column is rewritten, including the key, which is set to the same value
                    ' the WHERE clause matches. Untouched columns therefore keep no stale form
                    ' values.
                    glbSQL = glbSQL & "CdTipoFerias = " & VB.Val(mskCdTipoFerias.Text)
                    glbSQL = glbSQL & ", dsTipoFerias = " & Chr(34) & supDuplicaAspas(txtDsTipoFerias.Text) & Chr(34)
                    glbSQL = glbSQL & ", QtMesesAquisicao = " & VB.Val(mskQtMesesAquisicao.Text)
                    glbSQL = glbSQL & ", qtMesesConcessao = " & VB.Val(mskQtMesesConcessao.Text)
                    glbSQL = glbSQL & ", nrMesesPrescricao = " & VB.Val(mskMesesPrescricao.Text)
                    glbSQL = glbSQL & ", qtMesesCritica = " & VB.Val(mskQtMesesCritica.Text)
                    If chkinPgto13Salario.Value = 1 Then
                        glbSQL = glbSQL & ", inPgto13Salario = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgto13Salario = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPgtoFerias.Value = 1 Then
                        glbSQL = glbSQL & ", inPgtoFerias = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoFerias = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinFeriasProporcional.Value = 1 Then
                        glbSQL = glbSQL & ", inFeriasProporcional = -1"
                    Else
                        glbSQL = glbSQL & ", inFeriasProporcional = 0"
                    End If
                    If chkinPgtoAbono.Value = 1 Then
                        glbSQL = glbSQL & ", inPgtoAbono = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoAbono = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPgtoMediaFerias.Value = 1 Then
                        glbSQL = glbSQL & ", inPgtoMediaFerias = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoMediaFerias = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinMediaProporcional.Value = 1 Then
                        glbSQL = glbSQL & ", inMediaProporcional = -1"
                    Else
                        glbSQL = glbSQL & ", inMediaProporcional = 0"
                    End If
                    If chkinPgtoSalarioMesFerias.Value = 1 Then
                        glbSQL = glbSQL & ", inPgtoSalarioMesFerias = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoSalarioMesFerias = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPgtoDiferencaFerias.Value = 1 Then
                        glbSQL = glbSQL & ", inPgtoDiferencaFerias = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoDiferencaFerias = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPgtoDiferencaSalario.Value = 1 Then
                        glbSQL = glbSQL & ", inPgtoDiferencaSalario = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoDiferencaSalario = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If

                    If chkInPagaSalarioFamilia.Value = 1 Then
                        glbSQL = glbSQL & ", inPgtoSalarioFamilia = 'S'"
                    Else
                        glbSQL = glbSQL & ", inPgtoSalarioFamilia = 'N'"
                    End If
                    If chkInPagtoFeriasDobro.Value = 1 Then
                        glbSQL = glbSQL & ", InPagtoFeriasDobro = -1"
                    Else
                        glbSQL = glbSQL & ", InPagtoFeriasDobro = 0"
                    End If
                    If optIntegral.Value = True Then
                        glbSQL = glbSQL & ", inPgtoDifFeriasProporc = " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                    ElseIf optProporcional.Value = True Then
                        glbSQL = glbSQL & ", inPgtoDifFeriasProporc = " & Chr(34) & supDuplicaAspas("P") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoDifFeriasProporc = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    End If
                    If optIntegralAberto.Value = True Then
                        glbSQL = glbSQL & ", inPgtoDifFeriasProporcAberto = " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                    ElseIf optProporcionalAberto.Value = True Then
                        glbSQL = glbSQL & ", inPgtoDifFeriasProporcAberto = " & Chr(34) & supDuplicaAspas("P") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", inPgtoDifFeriasProporcAberto = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    End If

                    glbSQL = glbSQL & ", vlPercTercoFerias = " & supConverteNumeroFormatoAmericano(If(Trim(txtVlPercTercoFerias.Text) = "", 0, txtVlPercTercoFerias.Text))
                    glbSQL = glbSQL & ", vlPercTercoAbono = " & supConverteNumeroFormatoAmericano(If(Trim(txtvlPercTercoAbono.Text) = "", 0, txtvlPercTercoAbono.Text))
                    glbSQL = glbSQL & ", vlPercTercoMedia = " & supConverteNumeroFormatoAmericano(If(Trim(txtvlPercTercoMedia.Text) = "", 0, txtvlPercTercoMedia.Text))

                    glbSQL = glbSQL & ", CdTipoMediaPerAberto = " & VB.Val(mskCdTipoMediaPerAberto.Text)
                    glbSQL = glbSQL & ", CdTipoMediaPerFechado = " & VB.Val(mskCdTipoMediaPerFechado.Text)
                    If chkInPagtoFolha.Value = 1 Then
                        glbSQL = glbSQL & ", InPagtoFolha = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                    Else
                        glbSQL = glbSQL & ", InPagtoFolha = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If
                    If chkinPagarComoAdto.Value = 1 Then
                        glbSQL = glbSQL & ", inPagarComoAdto = -1"
                    Else
                        glbSQL = glbSQL & ", inPagarComoAdto = 0"
                    End If
                    If optTransitaVerbasPgto.Value Then
                        glbSQL = glbSQL & ", InTransicaoVerbas = " & Chr(34) & supDuplicaAspas("P") & Chr(34)
                    ElseIf optTransitaVerbasInicio.Value Then
                        glbSQL = glbSQL & ", InTransicaoVerbas = " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                    End If
                    ' Textos Recibo
                    glbSQL = glbSQL & ", CdTextoCabecalhoRecibo = " & VB.Val(mskCdTextoCabecalho.Text)
                    glbSQL = glbSQL & ", CdTextoDetalheRecibo = " & VB.Val(mskCdTextoDetalhe.Text)
                    glbSQL = glbSQL & ", CdTextoObservacaoRecibo = " & VB.Val(mskCdTextoObs.Text)
                    If chkinPagaAdtoAnalitico.Value = 1 Then
                        glbSQL = glbSQL & ",inPagaAdtoAnalitico = -1"
                    Else
                        glbSQL = glbSQL & ",inPagaAdtoAnalitico = 0"
                    End If
                    glbSQL = glbSQL & ",cdAfastamento =" & VB.Val(mskcdAfastamento.Text)
                    If chkinHorasMesCompetencia.Value = 1 Then
                        glbSQL = glbSQL & ", inHorasMesCompetencia = -1"
                    Else
                        glbSQL = glbSQL & ", inHorasMesCompetencia = 0"
                    End If
                    glbSQL = glbSQL & ",NR_DIASMESCELETISTA = " & VB.Val(mskCeletista.Text)
                    glbSQL = glbSQL & ",NR_DIASMESESTATUTARIO = " & VB.Val(mskEstatutario.Text)
                    glbSQL = glbSQL & ",IN_PAGAADIANTAMENTOLIQUIDO = " & chkinPgtoAdiantamento.Value
                    glbSQL = glbSQL & ",DT_ATEAFASTAMENTOCOLETIVA = Null "

                    If chkinPgtoVerbasFerias.Value = 1 Then
                        glbSQL = glbSQL & ", FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = -1"
                    Else
                        glbSQL = glbSQL & ", FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0"
                    End If

                    If chkinTransitarIntegMesInicio.Value = 1 Then
                        glbSQL = glbSQL & ",inTransitarIntegMesInicio = -1 "
                    Else
                        glbSQL = glbSQL & ",inTransitarIntegMesInicio = 0 "
                    End If

                    ' The WHERE clause uses the same Val of the code field as the SELECT above, so
                    ' it targets the row that made EOF False.
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "CdTipoFerias = " & VB.Val(mskCdTipoFerias.Text)
                    i = -1
                End If

            ' The SQL is executed as a statement (SUSWR). On failure the transaction is rolled
            ' back and the recordset closed, and control falls through to TrataRetorno.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSWR, glbPlataforma) Then
                supRollback()
                snpInstalacaoFerias.Close()
            Else
                    ' The log entry reads "INC" after an insert and "ALT" after an update,
                    ' followed by the numeric code, for example "INC INSTALACAOFERIAS-Tipo:5".
                    supLogAtualizacao(sbbButtonBar.Menu, If(i = 0, "INC", "ALT") & _
                        " INSTALACAOFERIAS-Tipo:" & VB.Val(mskCdTipoFerias.Text))

                ' APAGA INSTALACAO DE AUSENCIA DE FERIAS -------------------------------------------------------------------
                glbSQL = "Delete * from InstalacaoAusenciaFerias where cdTipoFerias =" & VB.Val(mskCdTipoFerias.Text)
                ' The three child tables are cleared and then rebuilt from the grids, so the saved
                ' rows end up equal to what the grids hold. Because this runs inside the
                ' transaction, a failure restores the previous rows. This first delete, on
                ' failure, falls through to TrataRetorno.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSWR, glbPlataforma) Then
                    supRollback()
                    snpInstalacaoFerias.Close()
                Else

                ' APAGA INSTALACAO DE AFASTAMENTO DE FERIAS -------------------------------------------------------------------
                glbSQL = "Delete * from InstalacaoFeriasGrupoAfast where cdTipoFerias =" & VB.Val(mskCdTipoFerias.Text)

                ' From here on, a failed delete rolls back and leaves the method at once instead
                ' of going to TrataRetorno.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSWR, glbPlataforma) Then
                    supRollback()
                    snpInstalacaoFerias.Close()
                    Exit Sub
                End If

                ' APAGA INSTALACAO DE FALTAS -------------------------------------------------------------------
                glbSQL = "Delete * from InstalacaoFeriasGrupoFaltas where cdTipoFerias =" & VB.Val(mskCdTipoFerias.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSWR, glbPlataforma) Then
                    supRollback()
                    snpInstalacaoFerias.Close()
                    Exit Sub
                End If
                
                ' SqAusencia takes the grid index. Rows with an empty QtDiasFaltaAte are skipped,
                ' but the index still advances: if rows 1 and 3 are filled, they are stored with
                ' SqAusencia 1 and 3.
                For i = 1 To UBound6(glfAusencia, 1)
                    If glfAusencia(i).QtDiasFaltaAte <> "" Then
                        glbSQL = "INSERT INTO InstalacaoAusenciaFerias ("
                        glbSQL = glbSQL & "CdTipoFerias, "
                        glbSQL = glbSQL & "SqAusencia, "
                        glbSQL = glbSQL & "QtDiasAusencia, "
                        glbSQL = glbSQL & "QtDiasFerias, "
                        glbSQL = glbSQL & "QtDiasAbono) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & VB.Val(mskCdTipoFerias.Text)
                        glbSQL = glbSQL & ", " & i
                        ' Each day count is reduced to a number by Val, then passed through
                        ' supConverteNumeroFormatoAmericano before being placed in the SQL.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB.Val(glfAusencia(i).QtDiasFaltaAte))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB.Val(glfAusencia(i).QtDiasFerias))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB.Val(glfAusencia(i).QtDiasAbono))
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSWR, glbPlataforma) Then
                            supRollback()
                            snpInstalacaoFerias.Close()
                            GoTo TrataRetorno
                        End If
                    End If
                Next i

                ' Grava o Afastamento das Faltas ---------------

                For i = 1 To UBound6(locAfastamento, 1)
                    ' Only rows with a description are stored. The group code goes through Val, so
                    ' a non-numeric code is stored as 0.
                    If locAfastamento(i).descricao <> "" Then
                        glbSQL = "INSERT INTO InstalacaoFeriasGrupoAfast ("
                        glbSQL = glbSQL & "CdTipoFerias, "
                        glbSQL = glbSQL & "CdGrupo, "
                        glbSQL = glbSQL & "inPerde, "
                        glbSQL = glbSQL & "inSuspende) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & VB.Val(mskCdTipoFerias.Text)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB.Val(locAfastamento(i).Codigo))
                        ' A flag of "0" or "" is stored as 2; any other flag is stored as its Val.
                        ' For example, "1" gives 1, "" gives 2 and "2" gives 2. This matches the
                        ' validation above, which treats "", "0" and "2" alike.
                        If locAfastamento(i).Perde = "0" _
                            Or locAfastamento(i).Perde = "" Then
                            glbSQL = glbSQL & ", 2"
                        Else
                            glbSQL = glbSQL & ", " & VB.Val(locAfastamento(i).Perde)
                        End If
                        If locAfastamento(i).Suspende = "0" _
                            Or locAfastamento(i).Suspende = "" Then
                            glbSQL = glbSQL & ", 2"
                        Else
                            glbSQL = glbSQL & ", " & VB.Val(locAfastamento(i).Suspende)
                        End If
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSWR, glbPlataforma) Then
                            supRollback()
                            snpInstalacaoFerias.Close()
                            GoTo TrataRetorno
                        End If
                    End If
                Next i

                ' Absence groups are stored with the same rules as the leave groups: only rows
                ' with a description, and "0" or "" flags stored as 2. Unlike locAfastamento,
                ' these rows pass no Perde/Suspende check before saving.
                For i = 1 To UBound6(glfFaltas, 1)
                    If glfFaltas(i).descricao <> "" Then
                        glbSQL = "INSERT INTO InstalacaoFeriasGrupoFaltas ("
                        glbSQL = glbSQL & "CdTipoFerias, "
                        glbSQL = glbSQL & "CdGrupo, "
                        glbSQL = glbSQL & "inPerde, "
                        glbSQL = glbSQL & "inSuspende) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & VB.Val(mskCdTipoFerias.Text)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(VB.Val(glfFaltas(i).Codigo))
                        If glfFaltas(i).Perde = "0" _
                            Or glfFaltas(i).Perde = "" Then
                            glbSQL = glbSQL & ", 2"
                        Else
                            glbSQL = glbSQL & ", " & VB.Val(glfFaltas(i).Perde)
                        End If
                        If glfFaltas(i).Suspende = "0" _
                            Or glfFaltas(i).Suspende = "" Then
                            glbSQL = glbSQL & ", 2"
                        Else
                            glbSQL = glbSQL & ", " & VB.Val(glfFaltas(i).Suspende)
                        End If
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSWR, glbPlataforma) Then
                            supRollback()
                            snpInstalacaoFerias.Close()
                            GoTo TrataRetorno
                        End If
                    End If
                Next

                    ' The prescription calculation runs only when the prescription months differ
                    ' from the value held in locMesesPrescricaoANT. It runs inside the
                    ' transaction, so its changes commit or roll back together with the
                    ' configuration.
                    If locMesesPrescricaoANT <> VB.Val(mskMesesPrescricao.Text) Then
                        ' PRECREVE OS MESES DE ACORDO COM O ULTIMO MES COMPETENCIA FECHADO -----------
                        InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
                        DoEvents6()
                        ' CShort raises an overflow for a value outside the Short range, which is
                        ' then handled by Erro.
                        Dim codigoTipoFerias As Short = CShort(VB.Val(mskCdTipoFerias.Text))
                        Dim mesesPrescricao As Short = CShort(VB.Val(mskMesesPrescricao.Text))
                        Dim msgRetornoAux As String = ""

                        ' On failure the transaction is rolled back, the progress window created
                        ' above is destroyed and control goes to TrataRetorno. On success the
                        ' progress window is destroyed just after.
                        If Not modCALCULO.PrecreveFerias(codigoTipoFerias, mesesPrescricao, msgRetornoAux, False) Then
                            supRollback()
                            snpInstalacaoFerias.Close()
                            InstanciaProgressoDestroi()
                            GoTo TrataRetorno
                        End If

                        InstanciaProgressoDestroi()
                        DoEvents6()
                    End If

                    ' The commit comes only after the header, all child rows and the optional
                    ' prescription have succeeded.
                    supCommitTrans()
                    'ZERAR FILTRO
                    modFILTRO.DeletaFiltroResultadoCod(0, 0, 16)
                    modFILTRO.DeletaFiltroResultadoCod(0, 0, 36)

                ' GravaInstalacaoGeral runs after the commit and the close, so its work is outside
                ' the transaction above and is not undone by it.
                snpInstalacaoFerias.Close()

                    ' ---- INICIO PARA CONTEMPLAR HISTORICO DE INSTALACAO
                    GravaInstalacaoGeral()

                ' On success the form is cleared and the pointer restored. Leaving here keeps the
                ' loop from running again.
                supLimpaForm(MyBase.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

                End If

            End If
TrataRetorno:
            ' In this branch the cdTipoFerias field of the open recordset is increased by one and
            ' copied back into the code field, and Resume returns to the statement that raised the
            ' error. For example, code 7 becomes 8.
            If VB.Err.Number = 3022 Then
                    snpInstalacaoFerias("cdTipoFerias").Value += 1
                    mskCdTipoFerias.Text = CStr(snpInstalacaoFerias("cdTipoFerias").Value)
                Resume
                End If
            ' This branch asks whether to re-register the deleted record. Yes calls AddNew on
            ' snpInstalacaoAusenciaFerias and the loop runs again; No leaves the loop through Exit
            ' Do.
            If VB.Err.Number = 3167 Then
                    If supFMsgBox("Este Registro foi Excluído, deseja recadastrá-lo", vbYesNo + vbQuestion, 0) = vbYes Then
                    snpInstalacaoAusenciaFerias.AddNew()
                    Else
                        Exit Do
                    End If
                Else
                    ' Any other error number goes to supVerificaErro in Erro1.
                    GoTo Erro1

                End If

                Loop
            ' Reached only after Exit Do. It commits whatever the transaction holds, clears the
            ' form and restores the pointer.
            supCommitTrans()
            supLimpaForm(MyBase.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End With

Erro1:
		' supVerificaErro chooses the outcome. 1 resumes the statement that failed, 2 clears the
		' form and restores the pointer, and any other value leaves the method as it is.
		Select Case supVerificaErro(VB.Err)
			Case 1
                Resume
			Case 2
				supLimpaForm(MyBase.Form)
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			Case Else
				Exit Sub
		End Select


Erro:
		' Final handler for runtime errors raised anywhere in the method, set at the start by On
		' Error GoTo Erro.
		supTrataErro(VB.Err, Nothing)
        End Sub
End Class
