' Gives the material expiry form its behaviour by handing it to a clrMaterialVencimento
' controller, which is built on first use from this form and its controls. Each event handler
' forwards to the controller's method of the same name, and the two write-only properties pass
' their values straight into it. The txtTipo change handler is the only one with logic of its own:
' it picks a help context ID before forwarding. Because setting a property or raising any event
' can be what creates the controller, the controls must already exist by then.
Partial Public Class frmMaterialVencimento
    Implements SULibrary.ISUFormControlado(Of clrMaterialVencimento)

    '-------------------------------------------------------------
    ' Variável de controle do Form
    Private glfControlador As clrMaterialVencimento

    '-------------------------------------------------------------
    Public ReadOnly Property Controlador() As clrMaterialVencimento Implements SULibrary.ISUFormControlado(Of clrMaterialVencimento).Controlador
        Get
            '-------------------------------------------------------------' Se objeto ainda não foi criado
            If glfControlador Is Nothing Then
                ' Built lazily on first access. The controller gets references to the controls as
                ' they are at that moment, so this must run after the designer has created them.
                glfControlador = CriaAssociaControlador()
            End If
            ' Every later access returns this same instance. A direct call to
            ' CriaAssociaControlador builds a separate controller that is not stored here.
            Return glfControlador
        End Get
    End Property
    '-------------------------------------------------------------
    Public WriteOnly Property QtdeMaterial() As Decimal
        Set(ByVal decQtde As Decimal)
            '-------------------------------------------------------------
            ' Set decimal nas casas
            Controlador.QtdeMaterial = decQtde
        End Set
    End Property
    '-------------------------------------------------------------
    '-------------------------------------------------------------
    Public WriteOnly Property InControlaVencimento() As Short
        Set(ByVal intControla As Short)
            '-------------------------------------------------------------
            ' Set se o material controla vencimento (padrão = 0 , não controla)
            Controlador.InControlaVencimento = intControla
        End Set
    End Property
    '-------------------------------------------------------------
    '-------------------------------------------------------------
    Public Function CriaAssociaControlador() As clrMaterialVencimento Implements SULibrary.ISUFormControlado(Of clrMaterialVencimento).CriaAssociaControlador
        '-------------------------------------------------------------
        ' Cria Instancia de Controlador e associa objetos de tela
        Return New clrMaterialVencimento(Me) With {
                                                  .mskdtValidade = mskdtValidade, _
                                                  .txtTipo = txtTipo, _
                                                  .mskLote = mskLote, _
                                                  .txtTotalMaterial = txtTotalMaterial, _
                                                  .txtsldQuantidade = txtsldQuantidade, _
                                                  .txtqtdeMaterial = txtqtdeMaterial, _
                                                  .trgMaterial = trgMaterial, _
                                                  .lblTipo = lblTipo, _
                                                  .lbldtMovimento = lbldtMovimento, _
                                                  .mskdtFabricacao = mskdtFabricacao, _
                                                  .sbbButtonBar = sbbButtonBar, _
                                                  .lbldaMaterial = lbldaMaterial, _
                                                  .lblTotQuantidade = lblTotQuantidade
                                                  }
    End Function
    '------------------------------------------------------------
#Region "Handles Form"

    ''' <summary>
    ''' Each handler in this region only forwards to the controller, so the controller's methods
    ''' hold the actual behaviour for lookup, save, clear, load, paint and field validation.
    ''' </summary>
    Private Sub mskLote_ButtonClick() Handles mskLote.ButtonClick
        Controlador.mskLote_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskdtValidade_Leave() Handles mskdtValidade.Leave
        Controlador.mskdtValidade_Leave()
    End Sub

    Private Sub mskLote_Leave() Handles mskLote.Leave
        Controlador.mskLote_Leave()
    End Sub

    Private Sub trgMaterial_DblClick() Handles trgMaterial.DblClick
        Controlador.trgMaterial_DblClick()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed on by reference, so any change the controller makes to them
    ''' reaches the grid's event as well.
    ''' </summary>
    Private Sub trgMaterial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgMaterial.KeyDown
        Controlador.trgMaterial_KeyDown(KeyCode, Shift)
    End Sub


    Private Sub txtqtdeMaterial_Leave() Handles txtqtdeMaterial.Leave
        Controlador.txtqtdeMaterial_Leave()
    End Sub

    ''' <summary>
    ''' The help ID depends on the exact text of txtTipo. "SAIDA" gets 200990000, and every other
    ''' value, including "ENTRADA" and empty text, gets 200980000.
    ''' </summary>
    Private Sub txtTipo_Change() Handles txtTipo.Change
        'Motivo da confusão contrário ao que deveria ser entendido um tipo SAIDA deve ser entrada 
        If txtTipo.Text = "SAIDA" Then
            HelpContextID = 200990000
        ElseIf txtTipo.Text = "ENTRADA" Then
            HelpContextID = 200980000
        Else
            HelpContextID = 200980000
        End If
        ' Forwarded after the help ID is set, so the controller already sees the updated
        ' HelpContextID.
        Controlador.txtTipo_Change()
    End Sub

    ''' <summary>
    ''' Fabrication date validation lives in the controller, like the Leave checks for validity
    ''' date, lot and quantity above.
    ''' </summary>
    Private Sub mskdtFabricacao_Leave() Handles mskdtFabricacao.Leave
        Controlador.mskdtFabricacao_Leave()
    End Sub

#End Region
End Class
