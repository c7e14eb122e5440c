Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SUControls

Partial Public Module modGPLIB
    
    ''' <summary>
    ''' Shortens Pnome to at most pTamanho characters. The first and last names are always kept
    ''' whole. The middle names are worked on from left to right, and it stops as soon as the name
    ''' fits.
    ''' </summary>
    Function AbreviaNomes(ByVal Pnome As String, ByVal pTamanho As Short) As String

        'Objetivo : IRA RETIRAR PRIMEIRO AS PRE-POSICOES DE TODOS OS NOMES EXCETO O ULTIMO
        '           SE AINDA ULTRAPASSAR O TAMANHO LIMITE ABREVIA NOME A NOME

        Dim vInd As Short
        Dim vLastInd As Short
        Dim vnome As String = ""
        Dim vSaida As String = ""
        Dim vNomes() As String
        Dim vNomeTemp As String = ""
        Dim vNomeTotal As String = ""
        ' This is both the length up to which a middle name is kept whole and the pass counter.
        ' Each pass that still does not fit lowers it by one, down to 0.
        Dim vTamPreposicao As Short = 3

ReInicia:
        '**************************
        'MONTA O VETOR COM OS NOMES
        '**************************
        vnome = Trim(Pnome)
        If VB6Methods.Len6(vnome) <= pTamanho Then
            AbreviaNomes = vnome
            Exit Function
        End If
        ' Slot 0 is left empty, so the names start at index 1. Repeated spaces give empty entries.
        ReDim vNomes(0)
        vNomeTemp = ""
        For vInd = 1 To VB6Methods.Len6(vnome)
            '-- Caso ja chegou num espaco
            If Mid(vnome, vInd, 1) = " " Then
                ReDim Preserve vNomes(VB6ArrayMethods.UBound6(vNomes) + 1)
                vNomes(VB6ArrayMethods.UBound6(vNomes)) = vNomeTemp
                vNomeTemp = ""
            Else
                '-- se nao achou espaco monta o nome um digito por vez
                vNomeTemp = vNomeTemp & Mid(vnome, vInd, 1)
            End If
        Next vInd

        '-- Caso esteja sobrando o ultimo nome
        If vNomeTemp <> "" Then
            ReDim Preserve vNomes(VB6ArrayMethods.UBound6(vNomes) + 1)
            vNomes(VB6ArrayMethods.UBound6(vNomes)) = vNomeTemp
            vNomeTemp = ""
        End If

        '***************************************************************
        'COMECA A MONTAR O NOME
        'SEMPRE NAO INCLUIR NA ABREVIACAO O PRIMEIRO E ULTIMO NOME
        '***************************************************************
        vSaida = vNomes(1)
        ' If there are only one or two names, this loop does not run.
        For vInd = 2 To VB6ArrayMethods.UBound6(vNomes) - 1
            '-- Se o tamanho do nome atual for <= 3 digitos ( apesar de pre-posicao )
            If VB6Methods.Len6(vNomes(vInd)) <= vTamPreposicao Then
                ' On the first pass "de", "dos" and "e" are kept here, because they are no longer
                ' than 3. They reach the Select below only on later passes, where they are
                ' dropped.
                vSaida = vSaida & " " & vNomes(vInd)
            Else
                '-- senao for preposicao inclui o nome cortado
                Select Case UCase(vNomes(vInd))
                    Case "DE", "DA", "DAS", "DO", "DOS", "E"
                    Case Else
                        ' On the last pass the initial is written without a period.
                        If vTamPreposicao = 0 Then
                            vSaida = vSaida & " " & Mid(vNomes(vInd), 1, 1)
                        Else
                            vSaida = vSaida & " " & Mid(vNomes(vInd), 1, 1) & "."
                        End If
                End Select
            End If
            '-- Testa se jah pode sair do LOOP
            vNomeTotal = vSaida & " "
            ' The test uses the name as shortened so far plus the remaining names in full. For
            ' example, "Maria Aparecida dos Santos Silva" with a limit of 20 gives 21 on pass 1.
            ' On pass 2 it becomes "Maria A. S. Silva", which is 17.
            For vLastInd = vInd + 1 To VB6ArrayMethods.UBound6(vNomes)
                '-- monta o nome com o restante que nao foi cortado
                vNomeTotal = vNomeTotal & vNomes(vLastInd) & " "
            Next vLastInd
            
            If VB6Methods.Len6(Trim(vNomeTotal)) <= pTamanho Then
                AbreviaNomes = Trim(vNomeTotal)
                Exit Function
            End If
        Next vInd

        '-- Completa o nome com o ultimo nome, se estourou o tamanho zera o valor da PREPOSICAO
        vSaida = vSaida & " " & vNomes(VB6ArrayMethods.UBound6(vNomes))

        If VB6Methods.Len6(vSaida) <= pTamanho Then
            GoTo SaiFuncao
        Else
            '-- Se o tamanho nao for válido para abreviar mais ainda, sai da funcao
            If vTamPreposicao <= 0 Then GoTo RetiraEspacos

            vTamPreposicao = vTamPreposicao - 1
            ' Each pass starts again from Pnome, so the previous pass's result is discarded.
            GoTo ReInicia
        End If

RetiraEspacos:
        '-- Final de tudo foi gravado junto entre os pontos e ponto e espaco
        '-- mas nao pode bater dois pontos seguidos ex: a.a..
        If InStr(vSaida, ".") > 0 Then
            vnome = vSaida
            vSaida = ""
            For vInd = 1 To VB6Methods.Len6(vnome)
                ' Removes any space that follows a period, except at the first and last
                ' characters.
                If vInd > 1 And vInd < VB6Methods.Len6(vnome) Then
                    If Mid(vnome, vInd, 1) = " " And Mid(vnome, vInd - 1, 1) = "." Then
                        '-- Nao gravar
                    Else
                        vSaida = vSaida & Mid(vnome, vInd, 1)
                    End If
                Else
                    vSaida = vSaida & Mid(vnome, vInd, 1)
                End If
            Next vInd
        End If

SaiFuncao:
        AbreviaNomes = Trim(vSaida)

    End Function
    
    Sub ajustaPropriedadesPadrao(ByVal parTela As VB6Form)
        ' Late-bound Object (Option Strict Off), so each property set below is resolved at run
        ' time for that control type.
        Dim vControl As Object
        Dim vIndex As Integer
        '
        SULibrary.modSULIB.supTornaLabelTransparente(parTela)
        '
        For vIndex = 0 To (parTela.Controls6.Count - 1)
            vControl = parTela.Controls6.Item(vIndex)
            ' Controls without HelpContextID throw here. The error is ignored, so styling still
            ' runs.
            Try
                vControl.HelpContextID = parTela.HelpContextID
            Catch ex As Exception

            End Try
            If TypeOf vControl Is VB6SSPanel Then
                vControl.BackStyle = VB6BackStyleConstants.Opaque
            ElseIf TypeOf vControl Is VB6Label Then
                vControl.FontBold = False
            ElseIf TypeOf vControl Is VB6PictureBox Then
                vControl.BackColor = System.Drawing.SystemColors.Control
            ElseIf TypeOf vControl Is VB6TextBox Then
                ' QBColor(15) is bright white.
                vControl.BackColor = VB6Support.FromOleColor6(QBColor(15))
                vControl.FontBold = True
            ElseIf TypeOf vControl Is VB6ComboBox Then
                vControl.BackColor = VB6Support.FromOleColor6(QBColor(15))
                vControl.FontBold = False
            ElseIf TypeOf vControl Is VB6ListBox Then
                vControl.BackColor = VB6Support.FromOleColor6(QBColor(15))
                vControl.FontBold = False
            ElseIf TypeOf vControl Is VB6MaskEdBox Then
                vControl.BackColor = VB6Support.FromOleColor6(QBColor(15))
                vControl.FontBold = True
            ElseIf TypeOf vControl Is VB6SSFrame Then
                vControl.FontBold = False
            ElseIf TypeOf vControl Is VB6Frame Then
                vControl.BackColor = System.Drawing.SystemColors.Control
                vControl.FontBold = False
            ElseIf TypeOf vControl Is VB6SSOption Then
                vControl.FontBold = True
            ElseIf TypeOf vControl Is VB6SSCheck Then
                vControl.FontBold = False
            ElseIf TypeOf vControl Is SUControls.SUGrid Then
                With CType(vControl, SUControls.SUGrid)
                    .BackColor = System.Drawing.Color.Silver
                    .InactiveBackColor = System.Drawing.SystemColors.ActiveCaption
                    .InactiveForeColor = System.Drawing.SystemColors.ActiveCaptionText
                    .MarqueeStyle = SUGridMarqueeStyle.AutoSearch
                End With
            ElseIf TypeOf vControl Is SUControls.SUMask Then
                ' Matching is case-insensitive. Other mask fields keep their own MaxLength.
                Select Case UCase(vControl.Name)
                    Case "TXTNMPESSOA"
                        vControl.MaxLength = 60
                    Case "TXTNMFUNCIONARIO"
                        vControl.MaxLength = 60
                    Case "TXTNMDEPENDENTE"
                        vControl.MaxLength = 60
                    Case "TXTNMMAE"
                        vControl.MaxLength = 60
                    Case "TXTNMPAI"
                        vControl.MaxLength = 60
                End Select
            End If
        Next
        SULibrary.modSULIB.supAtribuiPermissaoBotoes(parTela)
        SULibrary.modSULIB.supCentralizaForm(parTela)

    End Sub

    
End Module
