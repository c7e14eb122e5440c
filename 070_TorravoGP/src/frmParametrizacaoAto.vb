' Holds no logic of its own: every handled control event and Form_Load is forwarded to a single
' clrParametrizacaoAto controller, which is built on first use and given the form plus references
' to its controls. Leave events on the input fields and the button bar's Grava and Limpa events
' all go through the same controller instance, so any state the controller keeps is shared across
' all of them.
Partial Public Class frmParametrizacaoAto
    Implements SULibrary.ISUFormControlado(Of clrParametrizacaoAto)
    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrParametrizacaoAto
    Public ReadOnly Property Controlador As clrParametrizacaoAto Implements SULibrary.ISUFormControlado(Of clrParametrizacaoAto).Controlador
        Get
            ' Lazy creation: the first handler to run builds the controller, and later reads
            ' return the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrParametrizacaoAto Implements SULibrary.ISUFormControlado(Of clrParametrizacaoAto).CriaAssociaControlador
        ' The object initializer hands the controller the form and eight of its controls, so the
        ' controller works on the very instances the form displays.
        Return New clrParametrizacaoAto(Me) With {.chkinLotacao = chkinLotacao, .lbldsmascara = lbldsmascara, .mskcdTipoDocumentoLegal = mskcdTipoDocumentoLegal, .mskcdTextoPortaria = mskcdTextoPortaria, .mskCdTexto = mskCdTexto, .mskcdTextoGrade = mskcdTextoGrade, .sbbButtonBar = sbbButtonBar, .mskNrCertidao = mskNrCertidao}
    End Function

    Private Sub chkinLotacao_Leave() Handles chkinLotacao.Leave
        Controlador.chkinLotacao_Leave()
    End Sub

    Private Sub mskcdTipoDocumentoLegal_ButtonClick() Handles mskcdTipoDocumentoLegal.ButtonClick
        Controlador.mskcdTipoDocumentoLegal_ButtonClick()
    End Sub

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
    End Sub

    Private Sub mskcdTextoGrade_ButtonClick() Handles mskcdTextoGrade.ButtonClick
        Controlador.mskcdTextoGrade_ButtonClick()
    End Sub

    Private Sub mskcdTextoPortaria_ButtonClick() Handles mskcdTextoPortaria.ButtonClick
        Controlador.mskcdTextoPortaria_ButtonClick()
    End Sub

    ''' <summary>
    ''' Saving and clearing from the button bar are decided entirely by the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load-time work is delegated too; if this runs first, it creates the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskcdTexto_Leave()
    End Sub

    Private Sub mskcdTextoGrade_Leave() Handles mskcdTextoGrade.Leave
        Controlador.mskcdTextoGrade_Leave()
    End Sub

    Private Sub mskcdTextoPortaria_Leave() Handles mskcdTextoPortaria.Leave
        Controlador.mskcdTextoPortaria_Leave()
    End Sub

    Private Sub mskcdTipoDocumentoLegal_Leave() Handles mskcdTipoDocumentoLegal.Leave
        Controlador.mskcdTipoDocumentoLegal_Leave()
    End Sub

    Private Sub mskNrCertidao_Leave() Handles mskNrCertidao.Leave
        Controlador.mskNrCertidao_Leave()
    End Sub
End Class
