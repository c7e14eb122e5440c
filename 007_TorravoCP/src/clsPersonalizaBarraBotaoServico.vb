' Manages a toolbar's button configuration per module and per user, passing work to
' clsPersonalizaBarraBotaoDAO. Callers set Usuario, Modulo and TamanhoMDI first, because the load,
' undo and save methods all read those fields. Saving the screen's bar first builds a list with a
' TAG column, and it writes only when the DAO reports that something changed. Saving a user's
' settings builds a list with ID_BARRA_BOTOES and checks that the visible buttons fit the MDI
' width before writing. Every write runs between sugBeginTrans and sugCommitTrans, and sugRollback
' runs on failure.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("CPGeral.clsPersonalizaBarraBotaoServico")> _
<VBLibrary.VB6ObjectAttribute("CPGeral.clsPersonalizaBarraBotaoServico")> _
Public Class clsPersonalizaBarraBotaoServico


    ''' <summary>
    ''' Width of one bar button. The MDI width is divided by it to get how many buttons fit.
    ''' </summary>
    Private Const TAMANHO_BOTAO_BARRA As Short = 1296 'Em twip

    Private glfUsuario As Short
    Private glfModulo As enumModulo
    ''' <summary>
    ''' Taken in the same unit as TAMANHO_BOTAO_BARRA, since only their ratio is used.
    ''' </summary>
    Private glfTamanhoMDI As Integer

    Public WriteOnly Property Usuario() As Short
        Set(ByVal Value As Short)
            glfUsuario = Value
        End Set
    End Property

    ''' <summary>
    ''' The Short value is stored in an enumModulo field. Option Strict Off allows this implicit
    ''' conversion.
    ''' </summary>
    Public WriteOnly Property Modulo() As Short
        Set(ByVal Value As Short)
            glfModulo = Value
        End Set
    End Property

    Public WriteOnly Property TamanhoMDI() As Short
        Set(ByVal Value As Short)
            glfTamanhoMDI = Value
        End Set
    End Property

    Public Function CarregaConfiguracoesUsuario(ByRef parConfiguracao As SULibrary.clsContainer) As Boolean
        Dim objBarraBotoes As New clsPersonalizaBarraBotaoDAO

        ' The DAO's result passes through unchanged. When it returns False, the function keeps its
        ' default of False.
        If objBarraBotoes.CarregaConfiguracoesUsuario(glfModulo, glfUsuario, parConfiguracao) Then
            CarregaConfiguracoesUsuario = True
        End If
    End Function

    Public Function DesfazConfiguracoesUsuario() As Boolean
        On Error GoTo trata_erro
        sugBeginTrans()

        Dim objBarraBotoes As New clsPersonalizaBarraBotaoDAO

        ' If the DAO returns False, control falls into trata_erro, so the transaction is rolled
        ' back and the function returns False.
        If objBarraBotoes.ApagaConfiguracoesUsuario(glfModulo, glfUsuario, 0) Then
            sugCommitTrans()
            DesfazConfiguracoesUsuario = True
            Exit Function
        End If

trata_erro:
        sugRollback()
    End Function

    Private Function funValidaNumeroBotoesVisiveis(ByVal parLista As SULibrary.clsContainer, ByRef parNumeroBotoesVisiveis As Short, ByRef parNumeroBotoesMaximo As Short) As Boolean
        'verifica se todos os botões visíveis que a tela tem cabem no tamanho que o MDI tem
        parNumeroBotoesVisiveis = 0
        Call parLista.MoveFirst()

        Do While Not parLista.EOF
            If parLista.FieldByName("VISIVEL").AsString = "S" Then
                parNumeroBotoesVisiveis = parNumeroBotoesVisiveis + 1
            End If
            Call parLista.MoveNext()
        Loop

        ' Rewinds the list after counting so the caller gets it back positioned at the first
        ' record.
        Call parLista.MoveFirst()

        ' Rounded to the nearest whole number. For example, a width of 12000 gives 12000 / 1296 ≈
        ' 9.26, so at most 9 visible buttons.
        parNumeroBotoesMaximo = VBLibrary.VB6Methods.Round6(glfTamanhoMDI / TAMANHO_BOTAO_BARRA, 0)

        funValidaNumeroBotoesVisiveis = (parNumeroBotoesMaximo >= parNumeroBotoesVisiveis)
    End Function

    Private Sub subMontaListaBotoes(ByVal parConfiguracao As SULibrary.clsContainer, ByVal parGravaConfiguracaoUsuario As Boolean, ByVal parLista As SULibrary.clsContainer)
        parLista.AddField("NOME_BOTAO", 5)
        parLista.AddField("VISIVEL", 5)
        parLista.AddField("SEPARADOR", 5)

        ' The screen-level save keeps TAG, while the per-user save keeps ID_BARRA_BOTOES instead.
        ' Only one of the two columns exists in a given list.
        If Not parGravaConfiguracaoUsuario Then
            parLista.AddField("TAG", 5)
        Else
            parLista.AddField("ID_BARRA_BOTOES", 4)
        End If

        Call parConfiguracao.MoveFirst()

        Do While Not parConfiguracao.EOF
            Call parLista.Insert()
            parLista.FieldByName("NOME_BOTAO").AsString = parConfiguracao.FieldByName("NOME_BOTAO").AsString
            ' The boolean VISIVEL is stored as "S" or "N". funValidaNumeroBotoesVisiveis counts
            ' only rows holding "S".
            parLista.FieldByName("VISIVEL").AsString = IIf(parConfiguracao.FieldByName("VISIVEL").AsBoolean, "S", "N")
            ' Every row is written with no separator, whatever the source holds.
            parLista.FieldByName("SEPARADOR").AsString = "N"

            If Not parGravaConfiguracaoUsuario Then
                parLista.FieldByName("TAG").AsString = parConfiguracao.FieldByName("TAG").AsString
            Else
                parLista.FieldByName("ID_BARRA_BOTOES").AsInteger = parConfiguracao.FieldByName("ID_BARRA_BOTOES").AsInteger
            End If

            Call parConfiguracao.MoveNext()
        Loop
    End Sub

    Public Function GravaBarraBotoes(ByVal parConfiguracao As SULibrary.clsContainer) As Boolean
        On Error GoTo trata_erro

        Dim objBarraBotoes As clsPersonalizaBarraBotaoDAO, objLista As New SULibrary.clsContainer

        objBarraBotoes = New clsPersonalizaBarraBotaoDAO

        Call subMontaListaBotoes(parConfiguracao, False, objLista)

        'primeiro verifica se a configuração dessa tela mudou
        If Not objBarraBotoes.BarraBotoesMudou(glfModulo, parConfiguracao) Then
            GravaBarraBotoes = True
            Exit Function
        End If

        sugBeginTrans()

        If objBarraBotoes.GravaBarraBotoes(glfModulo, objLista) Then
            sugCommitTrans()
            GravaBarraBotoes = True
            Exit Function
        End If

' Reached both on a runtime error and when the DAO's write returns False.
trata_erro:
        sugRollback()
        GravaBarraBotoes = False
    End Function

    Private Function funPodeGravarConfiguracoesUsuario(ByVal parLista As SULibrary.clsContainer) As Boolean
        'verifica se todos os botões visíveis que a tela tem cabem no tamanho que o MDI tem

        Dim numBotoesVisiveis As Short, numBotoesMaximo As Short

        If funValidaNumeroBotoesVisiveis(parLista, numBotoesVisiveis, numBotoesMaximo) = False Then
            VBLibrary.VB6Methods.MsgBox6("O número total de botões visíveis que foi selecionado (" & numBotoesVisiveis & ") é maior do que o tamanho disponível na tela (" & numBotoesMaximo & ").", MsgBoxStyle.Information, Nothing)
            funPodeGravarConfiguracoesUsuario = False
        Else
            funPodeGravarConfiguracoesUsuario = True
        End If
    End Function

    Public Function GravaConfiguracoesUsuarioTela(ByVal parConfiguracao As SULibrary.clsContainer) As Boolean
        On Error GoTo trata_erro

        Dim objBarraBotoes As clsPersonalizaBarraBotaoDAO, objLista As New SULibrary.clsContainer

        Call subMontaListaBotoes(parConfiguracao, True, objLista)

        ' When too many buttons are visible, the user has already seen a message. The function
        ' then returns False without opening a transaction.
        If Not funPodeGravarConfiguracoesUsuario(objLista) Then
            GoTo sai_da_funcao
        End If

        sugBeginTrans()

        objBarraBotoes = New clsPersonalizaBarraBotaoDAO

        If objBarraBotoes.GravaConfiguracoesUsuario(glfModulo, glfUsuario, objLista) Then
            sugCommitTrans()
            GravaConfiguracoesUsuarioTela = True
            Exit Function
        End If

trata_erro:
        ' An error can occur before sugBeginTrans, for example while building the list. Rolling
        ' back only when a transaction is open avoids ending one that was never started.
        If SULibrary.modSUSQL.glbInTransacao Then
            sugRollback()
        End If

' Both the refusal path and the failure path end here and return False.
sai_da_funcao:
        objLista = Nothing
    End Function
End Class
