' Form for issuing receipts whose behaviour lives in a clrReciboFer controller; the form only
' forwards each control event to it. The controller is built lazily on first use of Controlador
' and receives references to the form's checkboxes, masked date and copies fields, option buttons
' and button bar, so it reads and changes those controls directly. Each handler routes through
' Controlador, so whichever event fires first creates the single controller instance.
Partial Class frmReciboFer
    Implements SULibrary.ISUFormControlado(Of clrReciboFer)

    ''' <summary>
    ''' Cached controller for this form instance; stays Nothing until Controlador is first read.
    ''' </summary>
    Dim glfControlador As clrReciboFer

    Public Overloads ReadOnly Property Controlador() As clrReciboFer Implements SULibrary.ISUFormControlado(Of Global.Torravo.GP.clrReciboFer).Controlador
        Get
            ' Lazy creation means every later call reuses the same controller, so any state it
            ' keeps persists for the life of the form.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrReciboFer Implements SULibrary.ISUFormControlado(Of Global.Torravo.GP.clrReciboFer).CriaAssociaControlador
        ' The initializer copies the control references as they are at call time, so this must run
        ' after InitializeComponent has created the controls or the controller would hold Nothing
        ' for them.
        Return New clrReciboFer(Me) With {.ChkEmiteAbono = Me.ChkEmiteAbono,
                                   .ChkEmitido = Me.ChkEmitido,
                                   .chkImprimeLotacao = Me.chkImprimeLotacao,
                                   .chkinFormadoras = Me.chkinFormadoras,
                                   .chkVerbasMedia = Me.chkVerbasMedia,
                                   .MskDtAte = Me.MskDtAte,
                                   .mskDtDe = Me.mskDtDe,
                                   .sbbButtonBar = Me.sbbButtonBar,
                                   .mskCdVias = Me.mskCdVias,
                                   .chkEmiteContaCorrente = Me.chkEmiteContaCorrente,
                                   .optDataInicioProgramacao = Me.optDataInicioProgramacao,
                                   .chkVerbasProcesso20 = Me.chkVerbasProcesso20,
                                   .optDataPagamento = Me.optDataPagamento
                                   }
    End Function

    Private Sub ChkEmiteAbono_Leave() Handles ChkEmiteAbono.Leave
        Controlador.ChkEmiteAbono_Leave()
    End Sub

    Private Sub ChkEmitido_Leave() Handles ChkEmitido.Leave
        Controlador.ChkEmitido_Leave()
    End Sub

    Private Sub chkImprimeLotacao_Leave() Handles chkImprimeLotacao.Leave
        Controlador.chkImprimeLotacao_Leave()
    End Sub

    Private Sub chkinFormadoras_Leave() Handles chkinFormadoras.Leave
        Controlador.chkinFormadoras_Leave()
    End Sub

    Private Sub chkVerbasMedia_Leave() Handles chkVerbasMedia.Leave
        Controlador.chkVerbasMedia_Leave()
    End Sub

    Private Sub MskDtAte_Leave() Handles MskDtAte.Leave
        Controlador.MskDtAte_Leave()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

    ''' <summary>
    ''' The event name string is passed through unchanged; the controller decides which action it
    ''' maps to.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef so a value set by the controller reaches this method's caller and can stop
    ''' the form from closing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdVias_Enter() Handles mskCdVias.Enter
        Controlador.mskCdVias_Enter()
    End Sub

    Private Sub mskCdVias_Leave() Handles mskCdVias.Leave
        Controlador.mskCdVias_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True

        'Required by the Visual Basic Form Designer
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

End Class
