' Handles the three-way choice of the report's starting position by enabling, clearing or locking
' the version, reference-date and data-option inputs. For the PPA module from 2010 on, or the LDO
' module with a reference year from 2010 on, each option first calls
' funVerificaFrameConsiderarDados with the year, glfBuscaVersao and the option index. Only when
' that check passes is glfBuscaVersao stored as the PPA or LDO version through
' subSetaVersaoLDOPPA.
Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    Private Sub optPosicaoInicialEspecificaAtual_Click(ByRef Index As Short)

        ' Every click resets and locks the data-option choice, so an earlier selection never
        ' carries over to the new option.
        fraConsiderarDados.Enabled = False
        optConsiderarDados(0).Enabled = False
        optConsiderarDados(1).Enabled = False

        optConsiderarDados(0).Value = False
        optConsiderarDados(1).Value = False

        If Index = 0 Then
            mskDtReferenciaAtualizada.Clear()
            mskDtReferenciaAtualizada.Enabled = False
            fraDadosReferencia.Enabled = False

            chkListarDadosAcumulados.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkListarDadosAcumulados.Enabled = False
            mskNrVersao.Enabled = False
            fraDadosVersao.Enabled = False

            ' The PPA version defaults to 1 before the check, so it stays 1 for years before 2010.
            glfVersaoPPA = 1

            If (glbModuloPPA AndAlso glfDtInicio >= 2010) OrElse (glbModuloLDO AndAlso Val(mskDtReferencia.Text) >= 2010) Then
                ' In LDO the year is the reference-date text; otherwise it is the numeric primary
                ' key, narrowed to Short.
                If Not funVerificaFrameConsiderarDados(Me, CType(If(glbModuloLDO, mskDtReferencia.Text, Val(ocxcdChavePrimaria.Text)), Short), glfBuscaVersao, 0) Then
                    ' A failed check also skips SubCriaFiltros below.
                    Exit Sub
                End If
                subSetaVersaoLDOPPA((glbModuloPPA AndAlso Not glfDtInicio < 2010), glfBuscaVersao)
            End If

            SubCriaFiltros()
        ElseIf Index = 1 Then
            chkListarDadosAcumulados.Enabled = True
            mskNrVersao.Enabled = True
            fraDadosVersao.Enabled = True

            ' Option 1 runs the check only once a version number above zero has been typed.
            If Val(mskNrVersao.Text) > 0 Then
                If (glbModuloPPA AndAlso glfDtInicio >= 2010) OrElse (glbModuloLDO AndAlso Val(mskDtReferencia.Text) >= 2010) Then
                    If Not funVerificaFrameConsiderarDados(Me, CType(If(glbModuloLDO, mskDtReferencia.Text, Val(ocxcdChavePrimaria.Text)), Short), glfBuscaVersao, 1) Then
                        Exit Sub
                    End If
                    subSetaVersaoLDOPPA((glbModuloPPA AndAlso Not glfDtInicio < 2010), glfBuscaVersao)
                End If
            End If

            mskDtReferenciaAtualizada.Clear()
            mskDtReferenciaAtualizada.Enabled = False
            fraDadosReferencia.Enabled = False

        Else
            If (glbModuloPPA AndAlso glfDtInicio >= 2010) OrElse (glbModuloLDO AndAlso Val(mskDtReferencia.Text) >= 2010) Then
                If funVerificaFrameConsiderarDados(Me, CType(If(glbModuloLDO, mskDtReferencia.Text, Val(ocxcdChavePrimaria.Text)), Short), glfBuscaVersao, 2) Then
                    subSetaVersaoLDOPPA((glbModuloPPA AndAlso Not glfDtInicio < 2010), glfBuscaVersao)
                    fraDadosReferencia.Enabled = True
                    mskDtReferenciaAtualizada.Enabled = True
                    ' The reference date is unlocked and set to the current moment only when the
                    ' check passes.
                    mskDtReferenciaAtualizada.Text = CType(Now, String)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores parValor as the PPA version when parCondicaoPPA is true, otherwise as the LDO
    ''' version.
    ''' </summary>
    Private Sub subSetaVersaoLDOPPA(ByVal parCondicaoPPA As Boolean, ByVal parValor As Integer)
        If parCondicaoPPA Then
            glfVersaoPPA = CType(parValor, Short)
        Else
            glfVersaoLDO = CType(parValor, Integer)
        End If
    End Sub

    Private Sub optPosicaoInicialEspecificaAtual_Enter(ByRef Index As Short)
        SSTab1.Tab = 0
    End Sub

End Class
