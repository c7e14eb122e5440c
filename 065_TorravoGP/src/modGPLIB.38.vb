' Reports whether another part of the application already has a window open for a given caption.
' Each function builds exact window titles from a fixed prefix, a module label and the trimmed
' caption, and asks the Win32 FindWindow API for a top-level window with that text. The broad
' check covers the "GP - " family and has one exception during monthly rollover. The narrower
' checks cover the "AB"/"ED" titles and a single "GP - Específico" title. No state is shared
' between calls, and each function stops at its first match and returns a VB Boolean stored in a
' Short (True is -1, False is 0).
Imports GP.IRRF
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Environment
Imports GP.BancoHoras
Imports GP.Ferias
Imports GP.AvalDesempenho
Imports System.Reflection
Imports GP.Calculo
Imports GP.Constantes
Imports GP.Constantes.Integracao.Contabil
Imports SysGarmeTix.Modulos
Imports Torravo.GP.Contexto
Imports Torravo.GP.Utils
Partial Public Module modGPLIB

    ''' <summary>
    ''' Tries the "GP - " titles in a fixed order and returns True at the first open window, or
    ''' False after the last one. For example, pCaption " Prefeitura " produces "GP - Tabelas -
    ''' Prefeitura" first. Trim keeps padding in the caption from breaking the exact-title match.
    ''' The optional Short flag defaults to 0, because False converts to 0.
    ''' </summary>
    Function Verifica_Modulo_Ativo(ByVal pCaption As String, Optional ByVal PViradaMensal As Short = False) As Short
        Dim nome As String
        Dim nome2 As String

        nome = ""
        ' Shared prefix for every title in this function; the module label and the trimmed caption
        ' are appended to it for each check.
        nome2 = "GP - "

        nome = nome2 & "Tabelas - " & Trim(pCaption)
        ' FindWindow returns a window handle, or zero when no window has this exact title. A
        ' nonzero handle makes the If true, so any handle counts as a match.
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Lotação - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Verbas - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Pessoa - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Contratos - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If
        nome = nome2 & "Pessoas/Contratos - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Contratos Relatórios - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If
        nome = nome2 & "Cadastro Variável - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        'Permite que o módulo de conciliação fique acessível durante a
        'virada na rotina mensal, pois não grava na base. Porem eles não podem rodar na mesma estação.
        nome = nome2 & "Folha de Pagamento - " & Trim(pCaption)
        ' Not on a Short is bitwise, so only -1 (True) turns this into 0 and skips the payroll
        ' check. Passing 1 gives Not 1 = -2, which is nonzero, so the check still runs. Callers
        ' must therefore pass True, not 1, to enable the rollover exception.
        If Not PViradaMensal Then
            If FindWindow(vbNullString, nome) Then
                Verifica_Modulo_Ativo = True
                Exit Function
            End If
        End If
        nome = nome2 & "Cargos e Salários - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If
        nome = nome2 & "Décimo Terceiro Salário - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If
        nome = nome2 & "Férias - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If
        nome = nome2 & "Movimento - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If
        nome = nome2 & "Movimento Importação - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Conversão - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Rescisão - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Rotinas Mensais - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Rotinas Anuais - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Rotinas PIS - PASEP - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        ' This title and "Integração Contábil Novo - " further down are checked separately,
        ' because only exact titles match and neither one finds the other.
        nome = nome2 & "Integração Contábil - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Líquido a Pagar - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Tribunal Contas - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Fundo Previdência - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Gerador de Relatórios - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Vale Transporte - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        ' The "Benefícios por Tempo Serviço - " title near the end of the list differs from this
        ' one only by the missing "De". Both spellings are checked, so a window using either one
        ' is detected.
        nome = nome2 & "Benefícios por Tempo De Serviço - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Entidade Externa - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Eventos - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Provisão - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Ato Legal e Efetividade - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Transferência - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "PPP - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Registros SMT - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Customizado - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If
        nome = nome2 & "Movimentação de Pessoal - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Avaliação de Desempenho - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        ' "Formatação de Documentos - " and the later "Formatador de Documentos - " are distinct
        ' exact titles, and each needs its own check.
        nome = nome2 & "Formatação de Documentos - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Margem Consignável - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Integração Contábil Novo - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "eSocial Adequação - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Portal do Servidor - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Formatador de Documentos - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Benefícios por Tempo Serviço - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Plano de Saúde - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Contracheque Web - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        nome = nome2 & "Registro de Concurso Público - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ativo = True
            Exit Function
        End If

        ' Reached only when none of the titles matched; any match has already set True and left
        ' the function.
        Verifica_Modulo_Ativo = False

    End Function

    ''' <summary>
    ''' Checks one "AB" title and four "ED" titles in order and returns True when any is open.
    ''' Unlike the GP check, every failed test explicitly assigns False, and a match jumps to the
    ''' final label. The last assignment before exit is therefore the result.
    ''' </summary>
    Function Verifica_Modulo_Ed(ByVal pCaption As String) As Short
        Dim nome As String

        nome = "AB - Endereço - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ed = True
            ' Jumping past the remaining checks is required, because each later Else branch would
            ' overwrite this True with False whenever the next title is absent.
            GoTo Modificacao
        Else
            Verifica_Modulo_Ed = False
        End If

        ' The three "Secretaria - Gestão Pessoal" variants differ only in their suffix. Each one
        ' is a separate exact title, so the plain form does not match the "Cadastro" or
        ' "Movimento" windows.
        nome = "ED - Secretaria - Gestão Pessoal - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ed = True
            GoTo Modificacao
        Else
            Verifica_Modulo_Ed = False
        End If

        nome = "ED - Secretaria - Gestão Pessoal - Cadastro - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ed = True
            GoTo Modificacao
        Else
            Verifica_Modulo_Ed = False
        End If

        nome = "ED - Secretaria - Gestão Pessoal - Movimento - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ed = True
            GoTo Modificacao
        Else
            Verifica_Modulo_Ed = False
        End If

        ' The last title checked; if it is absent, its Else leaves False as the result that falls
        ' through to the label.
        nome = "ED - Escola - Gestão Pessoal - " & Trim(pCaption)
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Ed = True
            GoTo Modificacao
        Else
            Verifica_Modulo_Ed = False
        End If

' Jump target only; nothing follows, so the function returns whatever value was assigned just
' before reaching here.
Modificacao:


    End Function

    ''' <summary>
    ''' Checks the single "GP - Específico - " title. This title is not in Verifica_Modulo_Ativo's
    ''' list, so a caller that must detect it has to call this function as well.
    ''' </summary>
    Function Verifica_Modulo_Especifico(ByVal pCaption As String) As Short
        Dim nome As String


        nome = "GP - Específico - " & Trim(pCaption)
        ' Same handle test as in the other functions: a nonzero handle means a window with this
        ' exact title is open. The explicit Else gives False rather than relying on the default
        ' return value.
        If FindWindow(vbNullString, nome) Then
            Verifica_Modulo_Especifico = True
        Else
            Verifica_Modulo_Especifico = False
        End If

    End Function
End Module
