' Runs a form whose event handlers do no work themselves: each forwards to the same-named method
' on a clrTipoAdmissao controller. The controller is built on first use of Controlador, receives
' the form itself, and is then handed references to the form's inputs, navigation buttons and
' button bar. Whichever event fires first, usually Load, triggers that construction. All later
' events then reach the same stored controller.
Partial Friend Class frmTipoAdmissao
    Implements SULibrary.ISUFormControlado(Of clrTipoAdmissao)


    ''' <summary>
    ''' Holds the single controller for this form instance; it stays Nothing until Controlador is
    ''' first read.
    ''' </summary>
    Private glfControlador As clrTipoAdmissao

    Public ReadOnly Property Controlador() As clrTipoAdmissao Implements SULibrary.ISUFormControlado(Of clrTipoAdmissao).Controlador
        Get
            ' Lazy creation means the controls must already exist when the first event arrives,
            ' since their references are copied at that moment.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Calling this directly returns a fresh controller that is not stored in glfControlador, so
    ''' only the Controlador property yields the shared one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTipoAdmissao Implements SULibrary.ISUFormControlado(Of clrTipoAdmissao).CriaAssociaControlador
        CriaAssociaControlador = New clrTipoAdmissao(Me)

        ' Each assignment copies the current control reference; a control replaced on the form
        ' later would not be seen by the controller.
        With CriaAssociaControlador
            .cmdAdmisRaisAnterior = cmdAdmisRaisAnterior
            .MskcdAdmissao = MskcdAdmissao
            .txtdsAdmissao = txtdsAdmissao
            .mskCdAdmissaoRais = mskCdAdmissaoRais
            .mskCdAdmissaoCaged = mskCdAdmissaoCaged
            .MskCdAdmissaoTCE = MskCdAdmissaoTCE
            .txtCdmovimentacaofgts = txtCdmovimentacaofgts
            .cboCdTpAdmissao_eSocial = cboCdTpAdmissao_eSocial
            .sbbButtonBar = sbbButtonBar
            .cmdPrimeiroAdmisRais = cmdPrimeiroAdmisRais
            .cmdProximoAdmisRais = cmdProximoAdmisRais
            .cmdUltimoAdmisRais = cmdUltimoAdmisRais
        End With
    End Function

    ''' <summary>
    ''' Every handler below passes no sender or event arguments, so the controller works only
    ''' through the control references given above.
    ''' </summary>
    Private Sub cmdAdmisRaisAnterior_Click() Handles cmdAdmisRaisAnterior.Click
        Controlador.cmdAdmisRaisAnterior_Click()
    End Sub

    Private Sub MskcdAdmissao_ButtonClick() Handles MskcdAdmissao.ButtonClick
        Controlador.MskcdAdmissao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroAdmisRais_Click() Handles cmdPrimeiroAdmisRais.Click
        Controlador.cmdPrimeiroAdmisRais_Click()
    End Sub

    Private Sub cmdProximoAdmisRais_Click() Handles cmdProximoAdmisRais.Click
        Controlador.cmdProximoAdmisRais_Click()
    End Sub

    Private Sub cmdUltimoAdmisRais_Click() Handles cmdUltimoAdmisRais.Click
        Controlador.cmdUltimoAdmisRais_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Leave handlers let the controller act on each field as focus moves away from it.
    ''' </summary>
    Private Sub MskCdAdmissao_Leave() Handles MskcdAdmissao.Leave
        Controlador.MskCdAdmissao_Leave()
    End Sub

    Private Sub MskCdAdmissaoCaged_Leave() Handles mskCdAdmissaoCaged.Leave
        Controlador.MskCdAdmissaoCaged_Leave()
    End Sub

    Private Sub MskCdAdmissaoRais_Leave() Handles mskCdAdmissaoRais.Leave
        Controlador.MskCdAdmissaoRais_Leave()
    End Sub

    Private Sub MskCdAdmissaoTCE_Leave() Handles MskCdAdmissaoTCE.Leave
        Controlador.MskCdAdmissaoTCE_Leave()
    End Sub

    Private Sub TxtCdMovimentacaoFgts_Leave() Handles txtCdmovimentacaofgts.Leave
        Controlador.TxtCdMovimentacaoFgts_Leave()
    End Sub

    Private Sub txtdsAdmissao_Leave() Handles txtdsAdmissao.Leave
        Controlador.txtdsAdmissao_Leave()
    End Sub

    Private Sub cboCdTpAdmissao_eSocial_Leave() Handles cboCdTpAdmissao_eSocial.Leave
        Controlador.cboCdTpAdmissao_eSocial_Leave()
    End Sub

End Class
