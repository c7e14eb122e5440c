' Supports debt-related screens. It resolves the liability account for a management-unit group by
' searching the chart of accounts, reads a group's description, checks whether a group contains
' decentralised units, and advances the movement date in the parameters tables. It also maps combo
' options to history codes. Several routines share global state: glbExercicio, glbDtMovimento,
' glbSQL and glbSnapShot, which the date routine fills and then closes. A small structure at the
' end pairs a record id with an array of values and can produce a copy with its own array.
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Module modDividaFundada

    ''' <summary>
    ''' Loads the group, strips the parentheses from its unit list (for example "(10,12)" becomes
    ''' "10,12"), and searches the DividaFundada_TCD plan group for those units. It returns the
    ''' first cdContaContabil found, or 0 when no account matches.
    ''' </summary>
    Public Function funBuscaContaPassivo(ByVal parGrupoUG As Int32, ByVal parinGrupoUnidadeGestora As String) As Integer

        Dim stgPlano As String

        'Verifica se a UG esta cadastrada no grupoUG

        stgPlano = ""

        Dim objClasseGrupoUnidadeGestora As New objGrupoUnidadeGestora With {.cdGrupoUnidadeGestora = Val(parGrupoUG)}

        objClasseGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        stgPlano = objClasseGrupoUnidadeGestora.inGrupoUnidadeGestora

        stgPlano = Replace(stgPlano, "(", "")
        stgPlano = Replace(stgPlano, ")", "")

        'Verifica se a Conta daquele plano esta cadastrada no plano do Grupo UG

        Dim objPlanoTCD As New clsContainer

        ' The search date is the last day of the working year; glbExercicio 2023 gives 31/12/2023.
        subBuscaPlanoVariosGrupos(VB6Methods.Array6(enuCodigoGruposAssuntoPlano.DividaFundada_TCD), VB6Methods.CDate6("31/12/" & glbExercicio), stgPlano, False, objPlanoTCD)

        If Not objPlanoTCD.EOF Then
            funBuscaContaPassivo = objPlanoTCD.FieldByName("cdContaContabil").AsInteger
        Else
            funBuscaContaPassivo = 0
        End If

    End Function

    ''' <summary>
    ''' Writes the code into the caller's object before reading, so that object keeps the loaded
    ''' data afterwards. On failure the user is warned, False is returned and parDescricao is left
    ''' as it was.
    ''' </summary>
    Public Function funBuscaDescricaoGrupoUg(ByVal parClasseGrupoUG As objGrupoUnidadeGestora, _
                                             ByVal parUG As Int32, _
                                             ByRef parDescricao As String) As Boolean

        parClasseGrupoUG.cdGrupoUnidadeGestora = parUG
        If Not parClasseGrupoUG.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas) Then
            supSMsgBox("Grupo de Unidade Gestora não cadastrado.", vbExclamation)
            Return False
        Else
            parDescricao = parClasseGrupoUG.dsGrupoUnidadeGestora
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True only after it has shown the user a message. That happens when the group has
    ''' decentralised units or when its single unit code is not found. Query failures and an empty
    ''' unit list return False.
    ''' </summary>
    Public Function funGrupoPossuiUGDescentralizada(ByVal parGrupo As Int32) As Boolean

        Dim stgSQL As String
        Dim rsUG As DAORecordset
        Dim stgInGrupoUnidadeGestora As String = ""
        stgSQL = "          SELECT inGrupoUnidadeGestora "
        stgSQL = stgSQL & " FROM GrupoUnidadeGestora "
        stgSQL = stgSQL & " WHERE cdGrupoUnidadeGestora = " & CStr(parGrupo)

        If Not supCreateRecordset(stgSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rsUG) Then
            Return False
        Else
            If Not rsUG.EOF Then
                stgInGrupoUnidadeGestora = rsUG("inGrupoUnidadeGestora").Value
            End If
            rsUG.Close()
        End If

        stgInGrupoUnidadeGestora = Replace(stgInGrupoUnidadeGestora, "(", "")
        stgInGrupoUnidadeGestora = Replace(stgInGrupoUnidadeGestora, ")", "")

        ' An unknown group or a blank list skips every check and falls through to False.
        If stgInGrupoUnidadeGestora <> "" Then
            stgSQL = "  SELECT cdUnidadeGestora "
            stgSQL = stgSQL & " FROM UnidadeGestora "
            ' For group 9999 the unit-list filter is replaced by an always-true condition, so
            ' every unit is checked.
            If parGrupo <> 9999 Then
                stgSQL = stgSQL & " WHERE cdUnidadeGestora in (" & stgInGrupoUnidadeGestora & ")"
            Else
                stgSQL = stgSQL & " WHERE 1 = 1 "
            End If
            stgSQL = stgSQL & " And idFormaContabilizacao = 2"
            If Not supCreateRecordset(stgSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rsUG) Then
                Return False
            End If

            'Se entrou aqui, o grupo possui Ugs descentralizadas, informadas em algum grupo de UG.
            If Not rsUG.EOF Then
                supSMsgBox("O grupo possui Unidades Gestoras descentralizadas, selecione um grupo onde todas as Unidades Gestoras informadas sejam centralizadas.", vbInformation)
                rsUG.Close()
                Return True
            End If
            rsUG.Close()

            ' A list without a comma holds one code, for example "(15)" becomes "15". That code is
            ' queried directly to confirm the unit exists.
            If InStr(1, stgInGrupoUnidadeGestora, ",") = 0 Then
                stgSQL = "  SELECT cdUnidadeGestora "
                stgSQL = stgSQL & " FROM UnidadeGestora "
                stgSQL = stgSQL & " WHERE cdUnidadeGestora = " & stgInGrupoUnidadeGestora

                If Not supCreateRecordset(stgSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rsUG) Then
                    Return False
                End If

                If rsUG.EOF Then
                    supSMsgBox("Grupo de Unidade Gestora não cadastrado.", vbInformation)
                    Return True
                End If

                rsUG.Close()
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Acts only when the given date is later than glbDtMovimento. With a current date of 10/03 and
    ''' a parameter of 15/03, DateDiff gives -5 and the update runs. Equal or earlier dates change
    ''' nothing and return True.
    ''' </summary>
    Public Function funAtualizaDataMovimentoDivida(ByVal pardtMovimento As Date) As Boolean

        If VB6VariantMethods.DateDiff6("d", pardtMovimento, VariaveisGlobais.glbDtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            'Parâmetro passou para ParametrosMovimento e ParametrosTesouraria. (OS 21193)
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbSQL = "UPDATE ParametrosMovimento SET "
                ' The date is written as MM/DD/YYYY between # delimiters, whatever the regional
                ' settings. The UPDATE has no WHERE clause, so it applies to every row of the
                ' table.
                glbSQL = glbSQL & "dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    Return False
                End If

                ' The table is reopened into glbSnapShot so that the global date is reloaded from
                ' the stored value.
                If Not supCreateRecordset("ParametrosMovimento", 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma) Then
                    Return False
                Else
                    VariaveisGlobais.glbDtMovimento = CDate(glbSnapShot("dtMovimento").Value)
                End If

            ElseIf SISTEMA_ENTRADA = "STcetil" Then

                glbSQL = "UPDATE ParametrosTesouraria SET "
                glbSQL = glbSQL & "dtMovimentoTesouraria = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    Return False
                End If

                If Not supCreateRecordset("ParametrosTesouraria", 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma) Then
                    Return False
                Else
                    VariaveisGlobais.glbDtMovimento = CDate(glbSnapShot("dtMovimentoTesouraria").Value)
                End If

            End If
            glbSnapShot.Close()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Translates a combo option code into a history code. Codes are grouped in the 2000, 3000 and
    ''' 4000 ranges, and any other value returns 0.
    ''' </summary>
    Public Function funCarregaHistorico(ByVal parOpcaoCombo As Int16) As Int16

        Select Case parOpcaoCombo
            Case 2001 'Reclassificação do Passivo Circulante
                funCarregaHistorico = 846
            Case 2002 'Reclassificação do Passivo Circulante para o Realizável a Longo Prazo
                funCarregaHistorico = 848
            Case 2003 'Consolidação de DF - Classificação a maior
                funCarregaHistorico = 854
            Case 3001 'Ajuste da Dívida Consolidada por Determinação Legal
                funCarregaHistorico = 838
            Case 3002 'Contingentes
                funCarregaHistorico = 840
            Case 3003 'Precatórios Comuns
                funCarregaHistorico = 842
            Case 3004 'Outras Obrigações de Longo Prazo
                funCarregaHistorico = 844
            Case 3005 'Consolidação de DF - registro a menor
                funCarregaHistorico = 852
            Case 4001 'Reclassificação do Passivo Circulante
                funCarregaHistorico = 847
            Case 4002 'Reclassificação do Passivo Circulante para o Realizável a Longo Prazo
                funCarregaHistorico = 849
            Case 4003 'Realização de Direito Contra Terceiros
                funCarregaHistorico = 839
            Case 4005 'Contingentes - Análise anual
                funCarregaHistorico = 843
            Case 4004 'Precatórios Comuns - Análise anual
                funCarregaHistorico = 841
            Case 4006 'Outras Obrigações LP - Análise anual
                funCarregaHistorico = 855
            Case 4007 'Consolidação de DF - Classificação a menor
                funCarregaHistorico = 845
            Case 4008 'Consolidação de DF - Registro a maior
                funCarregaHistorico = 853
            Case Else
                funCarregaHistorico = 0
        End Select

    End Function

End Module
Friend Structure typEdicaoGridDefRegistros
    Implements ICloneable
    Dim idRegistro As Int32
    Dim Valor() As String
    ''' <summary>
    ''' Assigning Me copies idRegistro and the array reference. Valor is then replaced with the
    ''' result of CloneArray6, so the copy does not keep the original's array reference.
    ''' </summary>
    Function Clone() As typEdicaoGridDefRegistros
        Dim c As New typEdicaoGridDefRegistros
        c = Me
        c.Valor = VB6Support.CloneArray6(Of String)(Valor, False)
        Return c
    End Function
    ''' <summary>
    ''' Lets the structure be used through ICloneable by returning the typed clone boxed as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
