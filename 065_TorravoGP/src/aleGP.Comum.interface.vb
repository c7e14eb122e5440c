<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Public Interface clsTriggerTCE_GPCP '   Classe de implementação dos métodos FENRETECPublico
    ''' <summary>
    ''' Every argument is ByRef, so an implementation can overwrite the caller's variables, not just
    ''' read them.
    ''' </summary>
    Sub Init(ByRef pardtCompetencia As String, ByRef parnrArquivo As Short, ByRef pardtMovimento As String, ByRef parTipoIntegracao As String, ByRef partpCalculo As Short)
    Function GeraRegistro11() As Boolean
    Function GeraRegistro12() As Boolean
    Function HabilitaMenuES() As Boolean
    ''' <summary>
    ''' Returns a String, unlike the Boolean Critica of ITriggerTCE, so callers read text rather
    ''' than a pass or fail flag.
    ''' </summary>
    Function Critica() As String
    Function ValidacaoSeMovimentoEhValido() As Boolean

End Interface

<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Public Interface clsTriggerTCE_Verba '    clsTriggerTCE_Verba

    Function VerificaIntegridade(ByVal cdVerba As Integer) As Boolean

End Interface

<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Public Interface clsTriggerCargo '    clsTriggerCargo

    ''' <summary>
    ''' Formulario is ByRef, so the implementation can replace the caller's reference to the form.
    ''' </summary>
    Sub NotificarAlteracaoCargo(ByRef Formulario As frmCargo)

End Interface


''' <summary>
''' Both notifications take the form ByRef, so an implementation can replace the caller's form
''' reference.
''' </summary>
<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Public Interface clsTriggerAtoLegal '    clsTriggerAtoLegal

    ''' <summary>
    ''' Trigger para notificar a tabela xx quando será incluido o ato legal.
    ''' </summary>
    ''' <param name="CdTabela">Tabela alterada</param>
    ''' <param name="Formulario">Tela de Inclusão do Ato Legal</param>
    Sub NotificarInclusaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal)

    ''' <summary>
    ''' Trigger para notificar a tabela xx que está sendo usada pela tabela yy. Onde a tabela xx antes da alteração é a mesma tabela depois da alteração.
    ''' </summary>
    ''' <param name="CdTabela">Tabela alterada</param>
    ''' <param name="Formulario">Tela de alteração do Ato Legal</param>
    Sub NotificarAlteracaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal)

End Interface
