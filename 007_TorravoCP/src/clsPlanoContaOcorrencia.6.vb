' Sets which editing controls on the account occurrence form are enabled or visible, and looks up
' a first effective date from the database. subDesabilitaCampos combines its flag with the result
' of funVerificaBloqueiaUGDescentralizada: when that check is true, many fields stay locked
' whatever the flag says. subHabilitaDesabilitaOrgaoMG shows or hides the organ code field.
' funRetornaPrimeiraVigencia reads the earliest dtAlteracao on or before a given date for one
' account.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    ''' <summary>
    ''' True locks the editable controls and False unlocks them, except where the lock from
    ''' funVerificaBloqueiaUGDescentralizada forces them off.
    ''' </summary>
    Private Sub subDesabilitaCampos(parDesabilitaCampos As Boolean)
        Dim parbloqueiaUGDescentralizada As Boolean

        parbloqueiaUGDescentralizada = funVerificaBloqueiaUGDescentralizada()

        ' In the locked case the frames and fields below stay disabled even when
        ' parDesabilitaCampos is False, while glfFraOutrosDados and glfGuias are forced on.
        If parbloqueiaUGDescentralizada Then
            glfFraDefinicao.Enabled = False
            glfFraFonteRecurso.Enabled = False
            glfFraOutrosDados.Enabled = True

            glfMskUGVinculada.Enabled = False
            glfMskGrupoUG.Enabled = False
            glfMskCdFonteRecurso.Enabled = False
            glfmskcdAplicacao.Enabled = False
            glfMskProdutoFinanceiro.Enabled = False

            glffraGrupoAssunto.Enabled = False
            glfFraFuncionamento.Enabled = False
            glfFraDadosTCE.Enabled = False
            glfcboTipoConta.Enabled = False
            glfCboSituacao.Enabled = False
            glfCboOrigemConta.Enabled = False

            glfGuias.Enabled = True
        Else
            ' "parDesabilitaCampos = False" is just the negation of the flag, so passing True
            ' yields Enabled = False.
            glfFraDefinicao.Enabled = parDesabilitaCampos = False
            glfFraFonteRecurso.Enabled = parDesabilitaCampos = False
            glfFraOutrosDados.Enabled = parDesabilitaCampos = False

            glfMskUGVinculada.Enabled = parDesabilitaCampos = False
            glfMskGrupoUG.Enabled = parDesabilitaCampos = False
            glfMskCdFonteRecurso.Enabled = parDesabilitaCampos = False
            glfmskcdAplicacao.Enabled = parDesabilitaCampos = False
            glfMskProdutoFinanceiro.Enabled = parDesabilitaCampos = False

            glffraGrupoAssunto.Enabled = parDesabilitaCampos = False
            glfFraFuncionamento.Enabled = parDesabilitaCampos = False
            glfFraDadosTCE.Enabled = parDesabilitaCampos = False
        End If

        ' These settings run whether or not the lock applies, so some of them are overridden
        ' below.
        glfFraTiposConta.Enabled = parDesabilitaCampos = False
        glfFraContaContabil.Enabled = parDesabilitaCampos = False
        glfCboSistemaNatInf.Enabled = parDesabilitaCampos = False
        glfCboNaturezaSaldo.Enabled = parDesabilitaCampos = False
        glfchkPermiteInversao.Enabled = parDesabilitaCampos = False
        glfchkPermiteInversaoCorrente.Enabled = parDesabilitaCampos = False
        glfMskCdOrigemDestino.Enabled = parDesabilitaCampos = False

        'Lic 74479 - Trava inclusao de contas de 
        'funcionamento
        glfTrgFuncionamento.Enabled = (parDesabilitaCampos = False) And (glfchkUtilizaFuncionamento.Value = VBRUN.CheckBoxConstants.vbChecked)
        ' Both trigger controls also need the funcionamento box checked; with the flag False and
        ' the box unchecked they end up disabled.
        glfTrgFuncionamentoExc.Enabled = (parDesabilitaCampos = False) And (glfchkUtilizaFuncionamento.Value = VBRUN.CheckBoxConstants.vbChecked)

        ' This runs after the assignments above on purpose, so the lock overrides those three
        ' controls.
        If parbloqueiaUGDescentralizada Then
            glfCboNaturezaSaldo.Enabled = False
            glfchkPermiteInversao.Enabled = False
            glfCboSistemaNatInf.Enabled = False
        End If

        ' Buttons are only switched off here; nothing in this method turns them back on.
        If parbloqueiaUGDescentralizada Then
            glfButtonBar.ButtonEnabled("Exclui") = False
            glfButtonBar.ButtonEnabled("Nova Conta") = False
        End If

        SubDesabilitarBotoesAcao()
    End Sub

    Private Sub subHabilitaDesabilitaOrgaoMG(parCodigo As Boolean)

        ' Hiding the field also empties it, so a hidden value is not kept.
        glfMskCdOrgao.Visible = parCodigo

        If parCodigo = False Then
            glfMskCdOrgao.Text = ""
        End If

    End Sub

    Private Function funRetornaPrimeiraVigencia(parcdContaContabil As Integer, _
                                                pardtAlteracao As Object) As Date

        ' Takes MIN(dtAlteracao) for the account up to the given date and passes a string of 01/01
        ' plus glbExercicio to supValorSQL; CDate converts the result.
        funRetornaPrimeiraVigencia = CDate(modSUSQL.supValorSQL("SELECT MIN(dtAlteracao) Data FROM PPAPlanoContaOcorrencia" + _
                                                          " WHERE cdContaContabil = " & parcdContaContabil & _
                                                          "   AND dtAlteracao <= " & modFuncoesString.funSQLAjustaData_SQLSemConversao(pardtAlteracao), _
                                                          512, _
                                                          modConstantesGerais.glbDataBasePAODBC, _
                                                          "DATA", _
                                                          "01/01/" & modConstantesGerais.glbExercicio))

    End Function

End Class
