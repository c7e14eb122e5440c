' Maintains street records (Logradouro), keyed by country, federative unit, municipality and
' street code, together with their numbered segments (PosicaoLogradouro), which appear in an
' editable grid. The key fields are filled and checked in order, and each Leave handler locks its
' field once the value is found. Leaving the street code loads the stored street and its segments
' into the array behind the grid. The grid reads cells through Fetch and writes them back through
' CellValidate, so the array and the grid row count must stay in step. Grava and Exclui run their
' SQL in one transaction, roll back at the first failed step and clear the form on success.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support

''' <summary>
''' Controller for the street form. The public control fields are bound to the widgets of the form
''' passed to the constructor, and the handlers below respond to their events.
''' </summary>
Public Class clrLogradouro
    Inherits SUControlador

    Public WithEvents msknaLogradouro As ISUMask
    Public WithEvents msknmLogradouro As ISUMask
    Public WithEvents mskcdMunicipio As ISUMask
    Public WithEvents mskcdLogradouro As ISUMask
    ''' <summary>
    ''' Button bar whose "Grava" button is enabled only after a street code has been read in
    ''' mskcdLogradouro_Leave, and whose "Exclui" button is enabled only when that code matched a
    ''' stored row; clearing the form disables both again.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Grid of segments that holds no data of its own. Its row count is set from the upper bound of
    ''' locPosicaoLogradouro, and its cells are read and written through the Fetch and CellValidate
    ''' handlers.
    ''' </summary>
    Public WithEvents trgPosicaoLogradouro As ISUGrid
    Public WithEvents mskcdPais As ISUMask
    Public WithEvents mskcdUF As ISUMask

    ''' <summary>
    ''' Recordset for Logradouro queries shared by mskcdLogradouro_Enter, mskcdLogradouro_Leave and
    ''' sbbButtonBar_Grava. Each of them opens it afresh and closes it, so no call depends on a
    ''' position left behind by another.
    ''' </summary>
    Private snpLogradouro As DAORecordset
    Private snpPosicaoLogradouro As DAORecordset
    ''' <summary>
    ''' Zero while no stored street is loaded. mskcdLogradouro_Leave sets it to True (-1 as a Short)
    ''' when the key matches a row, and Limpa_Form resets it. Grava looks for a code clash only
    ''' while it is zero.
    ''' </summary>
    Private locAlterou As Short
    ''' <summary>
    ''' Set by Form_Load so that the first Form_Paint clears the form once and then drops the flag.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Backing array of the grid, used from index 1; index 0 is never shown. ReDim (0) therefore
    ''' means an empty grid, and the grid row count is always set to UBound.
    ''' </summary>
    Private locPosicaoLogradouro() As typLogradouro

    ''' <summary>
    ''' Operation code written at the start of each audit text: 0 for an insert, -1 for an update
    ''' and 2 for a delete.
    ''' </summary>
    Private locInAlteracao As Short
    ''' <summary>
    ''' Backing fields of the cdPais, cdUF and cdMunicipio properties. A caller may set them before
    ''' the form is cleared to preset the key. Limpa_Form zeroes each one right after copying it
    ''' into its field, so a preset applies to one clear only.
    ''' </summary>
    Private glfCdPais As Short
    Private glfcdUF As Short
    Private glfcdMunicipio As Integer

    ''' <summary>
    ''' Preset country for the next clear of the form; Limpa_Form reads it, and a value of 0 means
    ''' no preset.
    ''' </summary>
    Public Property cdPais() As Short
        Set(value As Short)
            glfCdPais = value
        End Set
        Get
            cdPais = glfCdPais
        End Get
    End Property
    Public Property cdUF() As Short
        Set(value As Short)
            glfcdUF = value
        End Set
        Get
            cdUF = glfcdUF
        End Get
    End Property
    Public Property cdMunicipio() As Integer
        Set(value As Integer)
            glfcdMunicipio = value
        End Set
        Get
            cdMunicipio = glfcdMunicipio
        End Get
    End Property

    '**********************************************************************************
    '*Função...: CdPais_ButtonClick                                                    *
    '*Objetivo.: Consultar paises cadastrados                                           *
    '*Parâmetros: Nenhum                                                                *
    '**********************************************************************************
    Public Sub mskcdPais_ButtonClick()

        ' Opens the country lookup. When a row is chosen, the value taken by supRetiraRetorno goes
        ' into the field, glbItemSelect is reset so a later lookup cannot see a stale choice, and
        ' a TAB moves focus onward.
        Try

            funConsultaTabela(10, "", False)

            If glbItemSelect <> "" Then
                mskcdPais.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    '**********************************************************************************
    '*Função...: CdPais_Leave                                                          *
    '*Objetivo.: Conferir os dados do Pais.                                             *
    '**********************************************************************************
    Public Sub mskcdPais_Leave()

        ' Checks the typed country. An unknown code shows a message, clears the field and sends
        ' focus back. A known code gets its name as the field description, and the field is
        ' disabled so the country cannot change under the fields that depend on it.
        Try
            If supValidaCampo(mskcdPais) Then
                If supCampoPreenchido(mskcdPais) Then

                    mskcdPais.Description = funProcuraPais(mskcdPais.Text)

                    If String.IsNullOrWhiteSpace(mskcdPais.Description) Then
                        clsMsg.Exclamacao("País não cadastrado.")
                        mskcdPais.Clear()
                        supVoltaCampo(mskcdPais)
                        Exit Sub
                    End If

                    mskcdPais.Enabled = False

                End If
            End If

        Catch ex As Exception

            ExibeException(Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Opens the UF lookup restricted to the country already entered, sorted by UF name.
    ''' </summary>
    Public Sub mskcdUF_ButtonClick()

        Try

            ' The list is filtered by country, so nothing opens until the country field is filled
            ' and passes funConsistePais.
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            If Not funConsistePais(mskcdPais) Then Exit Sub

            glbSQL = "SELECT cdPais, cdUF, nmUF, sgUF FROM UnidadeFederacao "
            glbSQL = glbSQL & " WHERE UnidadeFederacao.cdPais = " & Val(mskcdPais.Text)

            glbSQL = glbSQL & " ORDER BY UnidadeFederacao.nmUF"


            ' Message the lookup shows when the query returns no UF for this country.
            glbMensagemConsulta = "Não há Unidades da Federação cadastradas para este País!"
            funConsultaTabela(2, "", False)

            ' Successive supRetiraRetorno calls return the country first and then the UF, so the
            ' assignment order must follow the selected columns.
            If glbItemSelect <> "" Then
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Checks the UF against the country already entered. An invalid country sends focus back to
    ''' the country field, and an empty UF is left alone. An unknown country/UF pair shows a
    ''' message, refocuses and clears the UF, then closes the recordset before leaving.
    ''' </summary>
    Public Sub mskcdUF_Leave()

        Dim snpUnidadeFederacao As DAORecordset

        Try
            '   Verifica se o campo está vazio
            If supValidaCampo(Me.mskcdUF) Then

                ' Verifica se o campo está vazio
                If supCampoPreenchido(mskcdPais) Then

                    If Not funConsistePais(mskcdPais) Then
                        supVoltaCampo(mskcdPais)
                        Exit Sub
                    End If

                    If Not supCampoPreenchido(mskcdUF) Then Exit Sub

                    glbSQL = "SELECT nmUF FROM UnidadeFederacao "
                    glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text)
                    glbSQL = glbSQL & " and cdUF = " & Val(mskcdUF.Text)

                    ' If the query cannot be opened, focus returns to the UF field and the field
                    ' stays editable.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpUnidadeFederacao) Then
                        supVoltaCampo(mskcdUF)
                        Exit Sub
                    End If

                    If snpUnidadeFederacao.RecordCount = 0 Then
                        clsMsg.Exclamacao("Unidade da Federação não cadastrada.")
                        supVoltaCampo(mskcdUF)
                        mskcdUF.Clear()
                        snpUnidadeFederacao.Close()
                        Exit Sub
                    End If

                    ' A UF that is found gets its name as the description and is locked, like the
                    ' country field.
                    mskcdUF.Description = snpUnidadeFederacao("nmUF").Value

                    mskcdUF.Enabled = False

                    snpUnidadeFederacao.Close()

                End If

            End If

        Catch ex As Exception

            ExibeException(Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the loaded street and all its segments. The steps run in this order: form
    ''' permission, a check that no supplier address uses the key, user confirmation, menu
    ''' authorization, then a transaction. Inside it come a recheck that the row still exists, the
    ''' audit entry, the segment delete and the street delete, followed by commit and a clear. Any
    ''' failure inside the transaction rolls it back.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim snpLogradouro As DAORecordset
        Dim slSQL As String
        Dim slNomeTabela As String
        Dim snpVerificaSQL As DAORecordset

        On Error GoTo trata_erro
        slSQL = ""
        slNomeTabela = ""


        If Not supPermiteExclusao(Me.Form, False, True) Then Exit Sub


        'Valida se algum fornecedor está utilizando este logradouro.
        '-------------------------------------------------------------------------------------------------------------------------------

        glbSQL = "select cdPais from EnderecoFornecedor where cdPais = " & Val(mskcdPais.Text)
        ' Val turns each field text into a number, so empty or non-numeric text becomes 0 in the
        ' WHERE clause.
        glbSQL = glbSQL & " And cdUf = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " And cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " And cdLogradouro = " & Val(mskcdLogradouro.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpVerificaSQL) Then
            supRollback()
            Exit Sub
        End If

        ' Any supplier address row with this key blocks the delete. The key fields are re-enabled
        ' so the user can pick another street.
        If Not snpVerificaSQL.EOF Then
            clsMsg.Exclamacao("Não é possível excluir este registro! Existem fornecedores vinculados e este logradouro.")

            mskcdPais.Enabled = True
            mskcdUF.Enabled = True
            mskcdMunicipio.Enabled = True

            snpVerificaSQL.Close()
            supVoltaCampo(mskcdPais)
            Exit Sub
        End If

        snpVerificaSQL.Close()

        ' Confirmation and authorization come before supBeginTrans, so declining either one leaves
        ' no transaction open.
        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        supBeginTrans()

        'Verifica Logradouro
        '-----------------------------------------------------------------------------------------------
        glbSQL = "SELECT cdPais FROM Logradouro Where CdPais = " & Val(mskcdPais.Text)
        glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpLogradouro) Then
            supRollback()
            Exit Sub
        End If

        ' No row here means another user removed the street after it was loaded, so the form is
        ' cleared instead of deleting.
        If snpLogradouro.EOF Then

            'Msg  M0030 - Registro foi excluido por outro usuario.
            clsMsg.Exclamacao("Registro foi excluído por outro usuário.")
            snpLogradouro.Close()
            supRollback()
            'Function limpa Form
            supLimpaForm(Me.Form)
            Exit Sub

        End If


        locInAlteracao = 2
        ' The existence query is saved before the audit call and copied back into glbSQL
        ' afterwards, so the statement run next is that query and not whatever glbSQL holds after
        ' supLogAtualizacao.
        slSQL = glbSQL
        ' Builds the audit text with the operation code first, for example "2 LOGRADOURO-cdPais:1,
        ' cdUf: 35, cdMunicipio: 100, cdlogradouro:7".
        slNomeTabela = locInAlteracao & " LOGRADOURO-cdPais:" & mskcdPais.Text
        slNomeTabela = slNomeTabela & ", cdUf: " & mskcdUF.Text
        slNomeTabela = slNomeTabela & ", cdMunicipio: " & Me.mskcdMunicipio.Text
        slNomeTabela = slNomeTabela & ", cdlogradouro:" & mskcdLogradouro.Text

        If Not supLogAtualizacao(Me.sbbButtonBar.Menu, slNomeTabela) Then
            supRollback()
            Exit Sub
        End If

        glbSQL = slSQL

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) > 0 Then
            supRollback()
            Exit Sub
        End If

        'Excluir na tabela de Posicaologradouro
        '---------------------------------------------------------------------------------
        glbSQL = "Delete FROM PosicaoLogradouro WHERE CdPais = " & Val(mskcdPais.Text)
        ' Segments are deleted first, in the same transaction, using the same four key values as
        ' the street row deleted next.
        glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdLogradouro = " & Val(mskcdLogradouro.Text)


        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        'delete logradouro
        '-----------------------------------------------------------------------------------------------
        glbSQL = "Delete FROM Logradouro WHERE CdPais = " & Val(mskcdPais.Text)
        glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " AND Logradouro.cdLogradouro = " & Val(mskcdLogradouro.Text)


        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' Commits only after both deletes succeed; the form is then cleared for the next entry.
        supCommitTrans()

        'Function limpa Form
        supLimpaForm(Me.Form)

        Screen6.MousePointer = 0

        Exit Sub

trata_erro:
        ' supVerificaErro decides the outcome. A result of 1 resumes at the failing line to retry
        ' it, 2 clears the form, and any other value just leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select
        Exit Sub

    End Sub

    ''' <summary>
    ''' Saves the street and its segments. The grid must first hold at least one row, each with a
    ''' neighborhood and a street type. Then, in one transaction, the street row is inserted or
    ''' updated, stored segments no longer in the grid are deleted, and each grid segment is updated
    ''' or inserted by its nrSegmento.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim slSQL As String
        Dim slNomeTabela As String
        Dim spLogradouro As DAORecordset
        Dim snpPosicaoLogradouro As DAORecordset
        Dim ilContador As Short

        Dim locAux As Short
        Dim ilPosicao As Short
        Dim cdMensagem As String = ""

        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub


        On Error GoTo trata_erro
        slSQL = ""
        slNomeTabela = ""

        ' A save needs at least one segment row.
        If Me.trgPosicaoLogradouro.Rows = 0 Then
            supSMsgBox("Falta informar ao menos uma Posição de Logradouro.", 48)
            supVoltaCampo(trgPosicaoLogradouro)
            Exit Sub
        End If

        For ilContador = 1 To VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)

            ' A missing neighborhood moves the cursor to that row and to column 3, the
            ' neighborhood code column in Fetch.
            If locPosicaoLogradouro(ilContador).cdBairro = 0 Then
                supSMsgBox("Código do Bairro não Informado!", 48)
                supVoltaCampo(trgPosicaoLogradouro)
                trgPosicaoLogradouro.RowIndex = ilContador
                trgPosicaoLogradouro.ColumnIndex = 3
                Exit Sub
            End If

            If locPosicaoLogradouro(ilContador).CdTipoLogradouro = 0 Then
                supSMsgBox("Tipo de Logradouro não Informado!", 48)
                supVoltaCampo(trgPosicaoLogradouro)
                Exit Sub
            End If
        Next

        cdMensagem = ""
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The transaction opens before funBloqueiaQualquerBanco is called with the table name; a
        ' False result rolls it back and stops the save.
        supBeginTrans()

        If Not funBloqueiaQualquerBanco(Nothing, "Logradouro") Then
            supRollback()
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The typed code is checked against existing rows only when no stored street was loaded,
        ' which means the user is creating a new entry.
        If locAlterou = 0 Then
            glbSQL = "Select * FROM Logradouro WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
            glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, spLogradouro) Then
                supRollback()
                Exit Sub
            End If

            If Not spLogradouro.EOF Then

                ' On a clash the code becomes the highest cdLogradouro in the whole Logradouro
                ' table plus one, and the user is told the new code after the commit. Example:
                ' code 7 is typed and already exists, the highest code is 41, so the row is saved
                ' as 42.
                glbSQL = "Select cdLogradouro from Logradouro order by cdLogradouro"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpLogradouro) Then
                    spLogradouro.Close()
                    supRollback()
                    Exit Sub
                End If

                If snpLogradouro.EOF = False Then
                    snpLogradouro.MoveLast(0)
                    If snpLogradouro("CdLogradouro").Value + 1 <> Val(mskcdLogradouro.Text) Then
                        mskcdLogradouro.Text = snpLogradouro("CdLogradouro").Value + 1
                        cdMensagem = "Novo código do logradouro: " & mskcdLogradouro.Text
                    End If
                End If

                snpLogradouro.Close()

            End If


            spLogradouro.Close()

        End If

        'GRAVANDO LOGRADOURO

        glbSQL = "Select * from Logradouro where CdPais = " & Val(mskcdPais.Text)
        ' The row is read again by its key, which may now hold the reassigned code, to decide
        ' between insert and update.
        glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)



        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpLogradouro) Then
            supRollback()
            Exit Sub
        End If


        ' No row means an insert, logged with operation code 0.
        If snpLogradouro.EOF = True Then
            locInAlteracao = 0

            slSQL = glbSQL
            slNomeTabela = locInAlteracao & " LOGRADOURO-cdPais:" & mskcdPais.Text
            slNomeTabela = slNomeTabela & ", cdUf: " & mskcdUF.Text
            slNomeTabela = slNomeTabela & ", cdMunicipio:" & mskcdMunicipio.Text
            slNomeTabela = slNomeTabela & ", cdlogradouro:" & mskcdLogradouro.Text

            If Not supLogAtualizacao(Me.sbbButtonBar.Menu, slNomeTabela) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = slSQL

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma) > 0 Then
                supRollback()
                Exit Sub
            End If

            'Inclui tabela de logradouro
            '--------------------------------------------------------------------------------------------------------
            glbSQL = "INSERT INTO Logradouro ("
            glbSQL = glbSQL & "cdPais, "
            glbSQL = glbSQL & "cdUF, "
            glbSQL = glbSQL & "cdMunicipio, "
            glbSQL = glbSQL & "cdLogradouro, "
            glbSQL = glbSQL & "nmLogradouro, "
            glbSQL = glbSQL & "naLogradouro) "
            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & Val(mskcdPais.Text)
            glbSQL = glbSQL & ", " & Val(mskcdUF.Text)
            glbSQL = glbSQL & ", " & Val(mskcdMunicipio.Text)
            glbSQL = glbSQL & ", " & Val(mskcdLogradouro.Text)
            ' Text values are wrapped in double quotes (Chr(34)) after supDuplicaAspas has
            ' processed the typed text.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(msknmLogradouro.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(msknaLogradouro.Text) & Chr(34)
            glbSQL = glbSQL & ")"


            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) Then
                snpLogradouro.Close()
                supRollback()
                Exit Sub
            End If

        Else 'Logradouro ja existe
            ' An existing row is updated in place. Only nmLogradouro and naLogradouro change; the
            ' key columns stay as they are.
            locInAlteracao = -1

            slSQL = glbSQL
            slNomeTabela = locInAlteracao & " LOGRADOURO-cdPais:" & mskcdPais.Text
            slNomeTabela = slNomeTabela & ", cdUf: " & mskcdUF.Text
            slNomeTabela = slNomeTabela & ", cdMunicipio:" & Me.mskcdMunicipio.Text
            slNomeTabela = slNomeTabela & ", cdlogradouro:" & mskcdLogradouro.Text

            If Not supLogAtualizacao(Me.sbbButtonBar.Menu, slNomeTabela) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = slSQL

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) > 0 Then
                supRollback()
                Exit Sub
            End If
            'ALTERANDO Logradouro

            glbSQL = "UPDATE Logradouro SET "
            glbSQL = glbSQL & "nmLogradouro = " & Chr(34) & supDuplicaAspas(msknmLogradouro.Text) & Chr(34)
            glbSQL = glbSQL & ", naLogradouro = " & Chr(34) & supDuplicaAspas(msknaLogradouro.Text) & Chr(34)

            glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
            glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) Then
                snpLogradouro.Close()
                supRollback()
                Exit Sub
            End If

        End If

        'GRAVANDO POSICAO LOGRADOURO

        'zera valores anteriores dessa posição de logradouro
        '----------------------------------------------------------------------------------------------------------------------------

        glbSQL = "Delete FROM PosicaoLogradouro WHERE PosicaoLogradouro.cdPais = " & Val(mskcdPais.Text)
        ' Removes the stored segments of this street whose nrSegmento is no longer in the grid.
        ' Example: the table holds segments 1, 2 and 3 and the grid holds 1 and 3. The loop adds
        ' "<> 1" and "<> 3", so only segment 2 is deleted.
        glbSQL = glbSQL & " and PosicaoLogradouro.cdUf = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " and PosicaoLogradouro.cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " and PosicaoLogradouro.cdlogradouro = " & Val(mskcdLogradouro.Text)

        For ilContador = 1 To VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)
            glbSQL = glbSQL & " AND (PosicaoLogradouro.nrSegmento <> " & Val(locPosicaoLogradouro(ilContador).nrSegmento) & ")"
        Next

        ' The delete runs with option 128 and its result is kept. A result of 3200 brings a
        ' message that the items are in use and a rollback, so the save stops before any segment
        ' is written.
        locAux = supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma)

        If locAux = 3200 Then
            supSMsgBox("Não foi possivel excluir itens da posição do logradouro, pois os mesmos estão em uso!", 48)
            supRollback()
            Exit Sub
        End If


        Err.Number = locAux

        ' Each grid segment is written by key plus nrSegmento: a row that exists is updated, a
        ' missing one is inserted. The loop stops at the first entry without a neighborhood,
        ' although the checks above already reject such rows.
        For ilContador = 1 To VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)

            If locPosicaoLogradouro(ilContador).cdBairro = 0 Then
                Exit For
            End If

            glbSQL = "Select * from PosicaoLogradouro WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
            glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)
            glbSQL = glbSQL & " AND nrSegmento = " & Val(locPosicaoLogradouro(ilContador).nrSegmento)


            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpPosicaoLogradouro) Then
                supRollback()
                Exit Sub
            End If

            If Not snpPosicaoLogradouro.EOF Then

                glbSQL = "UPDATE PosicaoLogradouro SET "
                glbSQL = glbSQL & "cdTipologradouro = " & Val(locPosicaoLogradouro(ilContador).CdTipoLogradouro)

                'cdCep = 12345-123
                '--------------------------------------------------------
                ilPosicao = InStr(locPosicaoLogradouro(ilContador).cdCep, "-")

                ' CEP values stored by CellValidate and mskcdLogradouro_Leave contain no dash, so
                ' the else branch applies. For example, "01234567" is written as 1234567, and an
                ' empty or zero CEP is written as 0.
                If ilPosicao Then
                    glbSQL = glbSQL & ", cdCEP = " & If(Val(locPosicaoLogradouro(ilContador).cdCep) = 0, 0, Val(VB6Methods.Format6(Mid(locPosicaoLogradouro(ilContador).cdCep, 1, ilPosicao - 1), "00000", 0, 0) & VB6Methods.Format6(Mid(locPosicaoLogradouro(ilContador).cdCep, 1, VB6Methods.Len6(Trim(locPosicaoLogradouro(ilContador).cdCep)) - ilPosicao + 1), "000", 0, 0)))
                Else
                    glbSQL = glbSQL & ", cdCEP = " & If(Val(locPosicaoLogradouro(ilContador).cdCep) = 0, 0, Val(locPosicaoLogradouro(ilContador).cdCep))
                End If

                ' An empty description is written as a single space in quotes rather than as an
                ' empty string.
                glbSQL = glbSQL & ", dsSegmento = " & If(locPosicaoLogradouro(ilContador).DsSegmento = "", Chr(34) & " " & Chr(34), Chr(34) & supDuplicaAspas(locPosicaoLogradouro(ilContador).DsSegmento) & Chr(34))
                glbSQL = glbSQL & ", cdbairro = " & Val(locPosicaoLogradouro(ilContador).cdBairro)

                glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text)
                glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
                glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
                glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)
                glbSQL = glbSQL & " AND nrSegmento = " & Val(locPosicaoLogradouro(ilContador).nrSegmento)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) Then
                    snpPosicaoLogradouro.Close()
                    supRollback()
                    Exit Sub
                End If

            Else

                'inclui posicão dos logradouros

                glbSQL = "INSERT INTO PosicaoLogradouro ("
                ' Inserts a segment that is not stored yet, with the same CEP and description
                ' rules as the update above.
                glbSQL = glbSQL & "cdPais, "
                glbSQL = glbSQL & "cdUf, "
                glbSQL = glbSQL & "cdMunicipio, "
                glbSQL = glbSQL & "cdLogradouro, "
                glbSQL = glbSQL & "nrSegmento, "
                glbSQL = glbSQL & "dsSegmento, "
                glbSQL = glbSQL & "cdTipoLogradouro, "
                glbSQL = glbSQL & "cdBairro, "
                glbSQL = glbSQL & "cdCEP) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskcdPais.Text)
                glbSQL = glbSQL & ", " & Val(mskcdUF.Text)
                glbSQL = glbSQL & ", " & Val(mskcdMunicipio.Text)
                glbSQL = glbSQL & ", " & Val(mskcdLogradouro.Text)
                glbSQL = glbSQL & ", " & Val(locPosicaoLogradouro(ilContador).nrSegmento)
                glbSQL = glbSQL & ", " & If(locPosicaoLogradouro(ilContador).DsSegmento = "", Chr(34) & " " & Chr(34), Chr(34) & supDuplicaAspas(locPosicaoLogradouro(ilContador).DsSegmento) & Chr(34))
                glbSQL = glbSQL & ", " & Val(locPosicaoLogradouro(ilContador).CdTipoLogradouro)
                glbSQL = glbSQL & ", " & Val(locPosicaoLogradouro(ilContador).cdBairro)

                ilPosicao = InStr(locPosicaoLogradouro(ilContador).cdCep, "-")

                If ilPosicao Then
                    glbSQL = glbSQL & ", " & If(Val(locPosicaoLogradouro(ilContador).cdCep) = 0, 0, Val(VB6Methods.Format6(Mid(locPosicaoLogradouro(ilContador).cdCep, 1, ilPosicao - 1), "00000", 0, 0) & VB6Methods.Format6(Mid(locPosicaoLogradouro(ilContador).cdCep, 1, VB6Methods.Len6(Trim(locPosicaoLogradouro(ilContador).cdCep)) - ilPosicao + 1), "000", 0, 0)))
                Else
                    glbSQL = glbSQL & ", " & If(Val(locPosicaoLogradouro(ilContador).cdCep) = 0, 0, Val(locPosicaoLogradouro(ilContador).cdCep))
                End If


                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetForwardOnly, glbPlataforma) Then
                    snpPosicaoLogradouro.Close()
                    supRollback()
                    Exit Sub
                End If

            End If




        Next


        ' The mouse pointer is reset before the commit.
        Screen6.MousePointer = 0

        supCommitTrans()

        ' The message about a reassigned code appears only after the commit, so it refers to a row
        ' that was actually saved.
        If cdMensagem <> "" Then

            supSMsgBox(cdMensagem, 64)

        End If

        'Function limpa Form
        supLimpaForm(Me.Form)

        Exit Sub

trata_erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select
        Exit Sub


    End Sub

    ''' <summary>
    ''' Empties the grid data, disables saving and deleting, resets the form through Limpa_Form and
    ''' puts focus on the country field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        'Function limpa Form
        '----------------------------------------------------------
        On Error GoTo trata_erro

        ' The array and the grid row count are reset together, so both describe zero rows.
        ReDim locPosicaoLogradouro(0)

        trgPosicaoLogradouro.Rows = 0
        trgPosicaoLogradouro.Refresh(0)
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        Limpa_Form()
        supVoltaCampo(mskcdPais)
        Exit Sub

trata_erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select
        Exit Sub


    End Sub

    ''' <summary>
    ''' Removes the current grid row by moving every later entry one place down and dropping the
    ''' last slot. Example: with three rows and row 2 current, entry 3 is copied to 2 and the array
    ''' shrinks to two. Segment numbers move with their rows, so the remaining rows keep their own
    ''' numbers.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim ilContador As Short

        On Error GoTo Trata_Erro

        If trgPosicaoLogradouro.RowIndex > 0 Then

            For ilContador = trgPosicaoLogradouro.RowIndex + 1 To trgPosicaoLogradouro.Rows
                locPosicaoLogradouro(ilContador - 1).nrSegmento = locPosicaoLogradouro(ilContador).nrSegmento
                locPosicaoLogradouro(ilContador - 1).cdBairro = locPosicaoLogradouro(ilContador).cdBairro
                locPosicaoLogradouro(ilContador - 1).cdCep = locPosicaoLogradouro(ilContador).cdCep
                locPosicaoLogradouro(ilContador - 1).DsSegmento = locPosicaoLogradouro(ilContador).DsSegmento
                locPosicaoLogradouro(ilContador - 1).CdTipoLogradouro = locPosicaoLogradouro(ilContador).CdTipoLogradouro
            Next ilContador

            ReDim Preserve locPosicaoLogradouro(VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1) - 1)

            ' When the last row is removed, a fresh row is added at once, so the grid never stays
            ' without a row.
            If VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1) = 0 Then
                trgPosicaoLogradouro.Rows = VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)
                IncluiNovaLinha()
            Else
                trgPosicaoLogradouro.Rows = VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)
            End If

        Else
            ' With no row selected nothing is removed, and focus moves to msknaLogradouro.
            supVoltaCampo(Me.msknaLogradouro)
        End If

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Prepares the form through subInicializaForm, starts with an empty grid and sets
    ''' locPrimeiraVez so the first paint clears the form.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            subInicializaForm(Me.Form)

            ReDim locPosicaoLogradouro(0)

            trgPosicaoLogradouro.Rows = 0
            trgPosicaoLogradouro.Refresh(0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locPrimeiraVez = True

        Catch

            ExibeException(Nothing)

        End Try

        Exit Sub


    End Sub

    '**********************************************************************************
    '*Função...: Form_Paint                                                            *
    '*Objetivo.: Paint a tela                                                           *
    '*Parâmetros: Nenhum                                                                *
    '**********************************************************************************
    Public Sub Form_Paint()

        Try

            ' The clear is deferred to the first paint and done only once; later paints skip it.
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

        Exit Sub

    End Sub

    ''' <summary>
    ''' Appends one empty row and gives it the lowest segment number, counting up from 1, that no
    ''' row uses yet.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        Dim ilContador As Short
        Dim ilContador1 As Short
        Dim ilPosicao As Short
        Dim ilTemSeg As Short

        On Error GoTo trata_erro
        ReDim Preserve locPosicaoLogradouro(VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1) + 1)

        ' With more than one slot, each number from 1 to n is compared with every entry, and the
        ' first number not found is taken. Example: the slots hold 1, 3 and the new empty one; 1
        ' is found, 2 is not, so the new row gets 2.
        If VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1) > 1 Then
            For ilContador = 1 To VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)
                ilTemSeg = 0
                ilPosicao = ilContador
                For ilContador1 = 1 To VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)
                    ' Both sides are trimmed so that a leading space from Str6 cannot spoil the
                    ' match.
                    If Trim(CStr(locPosicaoLogradouro(ilContador1).nrSegmento)) = Trim(VB6Methods.Str6(ilContador)) Then
                        ilPosicao = 0
                        ilTemSeg = -1
                        Exit For
                    End If
                Next

                If ilTemSeg = 0 Then
                    Exit For
                End If
            Next
        Else
            ' A single slot always gets segment 1.
            ilPosicao = 1
        End If

        ' The number is stored as text from Str6, and Fetch trims it for display.
        locPosicaoLogradouro(VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)).nrSegmento = VB6Methods.Str6(ilPosicao)

        ' The grid grows to the new upper bound, so the new row appears last.
        trgPosicaoLogradouro.Rows = VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)
        trgPosicaoLogradouro.Refresh(0)

        Exit Sub

trata_erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. It empties the grid, refills the country, UF and
    ''' municipality fields, clears the street fields, disables saving and deleting, and fills the
    ''' descriptions of any prefilled key field.
    ''' </summary>
    Private Sub Limpa_Form()
        Dim snpUF As DAORecordset

        On Error GoTo Trata_Erro

        ReDim locPosicaoLogradouro(0)
        trgPosicaoLogradouro.Rows = 0
        trgPosicaoLogradouro.Refresh(0)

        ' A preset from the cdPais property wins and is used once. Otherwise the "cdPais"
        ' parameter is used when it is above 0, and if not the field is cleared. The UF follows
        ' the same rule.
        If cdPais > 0 Then
            Me.mskcdPais.Text = CStr(cdPais)
            cdPais = 0
        Else
            If Val(funLeParametro("cdPais")) > 0 Then
                Me.mskcdPais.Text = Val(funLeParametro("cdPais"))
            Else
                Me.mskcdPais.Clear()
            End If
        End If
        Me.mskcdPais.Enabled = True

        If cdUF > 0 Then
            Me.mskcdUF.Text = CStr(cdUF)
            cdUF = 0
        Else
            If Val(funLeParametro("cdUF")) > 0 Then
                Me.mskcdUF.Text = Val(funLeParametro("cdUF"))
            Else
                Me.mskcdUF.Clear()
            End If
        End If
        Me.mskcdUF.Enabled = True

        If cdMunicipio > 0 Then
            Me.mskcdMunicipio.Text = CStr(cdMunicipio)
            cdMunicipio = 0
        Else
            ' The municipality parameter is used only when the UF parameter equals the UF now in
            ' the field. Example: parameters cdUF 35 and cdMunicipio 100, with UF 33 preset from
            ' the property, leave the municipality empty.
            If Val(funLeParametro("cdMunicipio")) > 0 And Val(funLeParametro("cdUF")) = Val(mskcdUF.Text) Then
                Me.mskcdMunicipio.Text = Val(funLeParametro("cdMunicipio"))
            Else
                Me.mskcdMunicipio.Clear()
            End If
        End If
        Me.mskcdLogradouro.Clear()
        Me.msknmLogradouro.Clear()
        Me.msknaLogradouro.Clear()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        Me.mskcdLogradouro.Enabled = True
        Me.mskcdMunicipio.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Marks that no stored street is loaded, so the next Grava treats the entry as new.
        locAlterou = 0

        If Val(Me.mskcdPais.Text) <> 0 Then
            Me.mskcdPais.Description = funProcuraPais(Me.mskcdPais.Text)
        End If

        ' Looks up the UF name for the description. If the query fails the sub exits, and the
        ' municipality description is left unfilled.
        If Val(Me.mskcdUF.Text) <> 0 Then
            glbSQL = "SELECT nmUF FROM UnidadeFederacao "
            glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text) & " and cdUF = " & Val(mskcdUF.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpUF) Then
                Exit Sub
            End If

            If snpUF.RecordCount = 0 Then
                mskcdUF.Description = ""
            Else
                mskcdUF.Description = snpUF("nmUF").Value
            End If

            snpUF.Close()

        End If

        If Val(Me.mskcdMunicipio.Text) <> 0 Then
            Me.mskcdMunicipio.Description = funProcuraNmMunicipio(Me.mskcdPais.Text, Me.mskcdUF.Text, Me.mskcdMunicipio.Text)
        End If

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Opens the street lookup for the chosen municipality. glbItemSelect is set to the
    ''' municipality before the lookup and read afterwards as the chosen street code; an empty value
    ''' means nothing was chosen.
    ''' </summary>
    Public Sub mskcdLogradouro_ButtonClick()

        On Error GoTo Trata_Erro

        If Not supCampoPreenchido(Me.mskcdMunicipio) Then
            Exit Sub
        End If

        glbItemSelect = Me.mskcdMunicipio.Text
        glbSQL = "Select cdLogradouro, naLogradouro from Logradouro where cdPais = " & Val(mskcdPais.Text)
        glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)

        funConsultaTabela(15, "", False)


        ' Focus returns to the street code field whether or not a row was chosen.
        supVoltaCampo(Me.mskcdLogradouro)

        If glbItemSelect <> "" Then
            Me.mskcdLogradouro.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Suggests the next street code when the field is empty. A municipality with no streets gives
    ''' "1"; otherwise the last code in ascending order plus one is used. Example: codes 1, 2 and 5
    ''' give 6.
    ''' </summary>
    Public Sub mskcdLogradouro_Enter()

        On Error GoTo Trata_Erro

        ' Without a municipality there is nothing to number.
        If String.IsNullOrEmpty(Me.mskcdMunicipio.Text) Then
            Exit Sub
        End If

        If String.IsNullOrEmpty(Me.mskcdLogradouro.Text) Then
            glbSQL = "Select cdLogradouro from Logradouro WHERE cdMunicipio = " & Val(mskcdMunicipio.Text)
            glbSQL = glbSQL & " AND cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & (" order by cdLogradouro")


            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpLogradouro) Then Exit Sub


            If snpLogradouro.EOF = True Then
                Me.mskcdLogradouro.Text = "1"
            Else
                snpLogradouro.MoveLast(0)
                Me.mskcdLogradouro.Text = snpLogradouro("CdLogradouro").Value + 1
            End If

            snpLogradouro.Close()

        End If

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Loads the street for the full key. A row that is found fills the name fields, enables
    ''' deleting, marks the entry as stored and loads its segments into the array. A stored street
    ''' without segments gets one new row. Saving is enabled whether or not the street exists, and
    ''' the code field stays locked.
    ''' </summary>
    Public Sub mskcdLogradouro_Leave()
        Dim snpPosicaoLogradouro As DAORecordset
        Dim ilContador As Short


        On Error GoTo Trata_Erro

        '   Verifica se o campo está vazio
        If Not supValidaCampo(Me.mskcdLogradouro) Then Exit Sub

        ' Verifica se o campo está vazio
        If Not supCampoPreenchido(Me.mskcdLogradouro) Then Exit Sub

        ' The code field is locked before the query, so the key cannot change while the street is
        ' being edited.
        Me.mskcdLogradouro.Enabled = False
        glbSQL = "Select * from Logradouro where cdPais = " & Val(mskcdPais.Text)
        glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)


        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpLogradouro) Then
            Exit Sub
        End If

        If Not snpLogradouro.EOF Then
            sbbButtonBar.Buttons("Exclui").Enabled = True
            'preenchendo campos do logradouro
            Me.msknmLogradouro.Text = snpLogradouro("nmLogradouro").Value
            Me.msknaLogradouro.Text = snpLogradouro("naLogradouro").Value

            locAlterou = True

            glbSQL = "SELECT * FROM PosicaoLogradouro WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
            glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)
            glbSQL = glbSQL & " ORDER BY nrSegmento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpRecordSetSnapShot, glbPlataforma, snpPosicaoLogradouro) Then Exit Sub

            If Not snpPosicaoLogradouro.EOF Then
                ' MoveLast then MoveFirst makes RecordCount cover every row, which a DAO snapshot
                ' reports in full only after reaching the last record. It also leaves the cursor
                ' on the first segment.
                snpPosicaoLogradouro.MoveLast(0)
                snpPosicaoLogradouro.MoveFirst()
                ' The array is sized to the record count, so the segments fill indexes 1 to count
                ' in nrSegmento order.
                ReDim locPosicaoLogradouro(snpPosicaoLogradouro.RecordCount)

                'cria Array de Posicao de Logradouro

                For ilContador = 1 To snpPosicaoLogradouro.RecordCount

                    locPosicaoLogradouro(ilContador).nrSegmento = Trim(VB6Methods.Str6(snpPosicaoLogradouro("nrSegmento").Value))

                    locPosicaoLogradouro(ilContador).cdBairro = Trim(VB6Methods.Str6(snpPosicaoLogradouro("cdBairro").Value))


                    ' A null CEP is stored as 0; any other value is padded to eight digits, so
                    ' 1234567 becomes "01234567".
                    locPosicaoLogradouro(ilContador).cdCep = If(IsNull(snpPosicaoLogradouro("cdCEP").Value), 0, VB6Methods.Format6(snpPosicaoLogradouro("cdCEP").Value, "00000000", 0, 0))

                    ' A null description becomes an empty string, which Fetch shows as a blank
                    ' cell.
                    If IsNull(snpPosicaoLogradouro("DsSegmento").Value) Then
                        locPosicaoLogradouro(ilContador).DsSegmento = ""
                    Else
                        locPosicaoLogradouro(ilContador).DsSegmento = Trim(CType(snpPosicaoLogradouro("DsSegmento").Value, String))
                    End If

                    locPosicaoLogradouro(ilContador).CdTipoLogradouro = Trim(VB6Methods.Str6(snpPosicaoLogradouro("cdTipoLogradouro").Value))
                    snpPosicaoLogradouro.MoveNext()
                Next

                trgPosicaoLogradouro.Rows = VB6ArrayMethods.UBound6(locPosicaoLogradouro, 1)
                trgPosicaoLogradouro.Refresh(0)

            Else

                ' A street with no segments gets one empty row numbered 1.
                IncluiNovaLinha()

            End If

            snpPosicaoLogradouro.Close()

        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        snpLogradouro.Close()

        ' Grava is enabled here for new and stored streets alike.
        sbbButtonBar.Buttons("Grava").Enabled = True
        Me.mskcdLogradouro.Enabled = False

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Opens the municipality lookup once country and UF are filled and consistent. The chosen row
    ''' returns country, UF and municipality, taken in that order by supRetiraRetorno.
    ''' </summary>
    Public Sub mskcdMunicipio_ButtonClick()

        Try

            If Not supCampoPreenchido(Me.mskcdPais) Then Exit Sub
            If Not supCampoPreenchido(Me.mskcdUF) Then Exit Sub

            If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub

            glbSQL = "SELECT cdPais, cdUF, cdMunicipio, nmMunicipio, sgMunicipio FROM Municipio "
            glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text) & " and cdUF = " & Val(mskcdUF.Text)

            glbSQL = glbSQL & " ORDER BY nmMunicipio"

            glbMensagemConsulta = "Não há Municípios cadastrados para esta Unidade da Federação!"

            funConsultaTabela(14, "", False)

            If glbItemSelect <> "" Then
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                mskcdMunicipio.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)

            End If
        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try


    End Sub

    ''' <summary>
    ''' Checks the municipality against the country and UF. An unknown one shows a message,
    ''' refocuses and clears the field; a known one gets its name as the description and is locked.
    ''' </summary>
    Public Sub mskcdMunicipio_Leave()

        On Error GoTo Trata_Erro

        '   Verifica se o campo está vazio
        If Not supValidaCampo(Me.mskcdMunicipio) Then Exit Sub

        ' Verifica se o campo está vazio
        If Not supCampoPreenchido(Me.mskcdPais) Then Exit Sub

        'verifica se o campo está vazio
        If Not supCampoPreenchido(Me.mskcdUF) Then Exit Sub

        'verifica se o campo esta vazio
        If Not supCampoPreenchido(Me.mskcdMunicipio) Then Exit Sub

        mskcdMunicipio.Description = funProcuraNmMunicipio(CShort(Val(mskcdPais.Text)), CShort(Val(mskcdUF.Text)), CInt(Val(mskcdMunicipio.Text)))

        If String.IsNullOrEmpty(mskcdMunicipio.Description) Then
            clsMsg.Exclamacao("Município não cadastrado.")
            supVoltaCampo(Me.mskcdMunicipio)
            mskcdMunicipio.Clear()
            Exit Sub
        End If

        mskcdMunicipio.Enabled = False
        ' Outside the desktop environment, the street code suggestion in mskcdLogradouro_Enter is
        ' run here directly.
        If Not supAmbienteDesktop() Then mskcdLogradouro_Enter()

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Lookup buttons of the grid. Column 3 lists the neighborhoods of the current municipality,
    ''' and column 6 opens another lookup whose choice is written into the cell as it comes back.
    ''' </summary>
    Public Sub trgPosicaoLogradouro_ButtonClickExt(ByVal col As Short)

        On Error GoTo Trata_Erro

        ' Define parâmetros
        If col = 3 Then

            ' glbItemSelect is set to the municipality before the checks and the lookup.
            glbItemSelect = Me.mskcdMunicipio.Text
            If Not supCampoPreenchido(Me.mskcdPais) Then
                Exit Sub
            End If

            'verifica se o campo está vazio
            If Not supCampoPreenchido(Me.mskcdUF) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.mskcdMunicipio) Then
                Exit Sub
            End If

            If Not funConsisteMunicipio(mskcdPais, mskcdUF, mskcdMunicipio) Then
                Exit Sub
            End If

            glbSQL = "SELECT cdPais, cdUF, cdMunicipio, cdBairro, nmBairro FROM Bairro WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " and cdUF = " & Val(mskcdUF.Text) & " and cdMunicipio = " & Val(mskcdMunicipio.Text)

            glbSQL = glbSQL & " ORDER BY nmBairro"


            glbMensagemConsulta = "Não há Bairros cadastrados para este Município!"
            funConsultaTabela(13, "", False)

            If glbItemSelect <> "" Then
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                mskcdMunicipio.Text = supRetiraRetorno()
                ' The fourth value taken is the neighborhood code, which is written into column 3
                ' of the current row.
                trgPosicaoLogradouro.ColumnText(col) = supRetiraRetorno()
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

        ElseIf col = 6 Then

            funConsultaTabela(11, "", False)

            If glbItemSelect <> "" Then
                trgPosicaoLogradouro.ColumnText(col) = glbItemSelect

                SendKeys("{TAB}", False)

            End If

        End If

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Supplies the text of each cell from the array. Column 1 is the segment number, 2 the
    ''' description, 3 the neighborhood code, 4 the neighborhood name, 5 the CEP, 6 the street type
    ''' code and 7 the street type name. Row indexes the array directly, so grid rows map to array
    ''' indexes starting at 1.
    ''' </summary>
    Public Sub trgPosicaoLogradouro_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPosicaoLogradouro.Fetch
        On Error GoTo Trata_Erro

        ' Define parâmetros

        Select Case Col
            Case 1
                Value = Trim(locPosicaoLogradouro(Row).nrSegmento)

            Case 2
                Value = Trim(locPosicaoLogradouro(Row).DsSegmento)


            Case 3

                ' A code of 0 is shown as an empty cell, so new rows look blank.
                Value = If(locPosicaoLogradouro(Row).cdBairro = 0, String.Empty, locPosicaoLogradouro(Row).cdBairro)


            ' The neighborhood name is looked up from the code on every fetch of this cell; column
            ' 7 does the same for the street type.
            Case 4
                If Trim(locPosicaoLogradouro(Row).cdBairro) <> "" Then
                    Value = funProcuraNmBairro(mskcdPais.Text, mskcdUF.Text, Me.mskcdMunicipio.Text, locPosicaoLogradouro(Row).cdBairro)
                End If

            Case 5
                Value = Trim(locPosicaoLogradouro(Row).cdCep)

            Case 6
                Value = If(locPosicaoLogradouro(Row).CdTipoLogradouro = 0, String.Empty, locPosicaoLogradouro(Row).CdTipoLogradouro)
            Case 7
                If Trim(locPosicaoLogradouro(Row).CdTipoLogradouro) <> "" Then
                    Value = funProcuraNaTipoLogradouro(Trim(locPosicaoLogradouro(Row).CdTipoLogradouro))
                End If

        End Select

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' A row can be added only after country, UF and municipality are all filled.
    ''' </summary>
    Public Sub trgPosicaoLogradouro_RowInsert(ByVal Row As Integer)
        If supCampoPreenchido(mskcdPais) AndAlso supCampoPreenchido(mskcdUF) AndAlso supCampoPreenchido(mskcdMunicipio) Then
            IncluiNovaLinha()
        End If

    End Sub

    Public Sub trgPosicaoLogradouro_RowDelete(ByVal Row As Integer)
        ExcluiLinha()
    End Sub

    ''' <summary>
    ''' Writes an edited cell back into the array and checks the codes. Setting Cancel to True
    ''' refuses the edit. Columns 1, 4 and 7 are not stored by this handler.
    ''' </summary>
    Public Sub trgPosicaoLogradouro_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPosicaoLogradouro.CellValidate

        Dim ilposicao As Short

        On Error GoTo Trata_Erro

        '   Verifica se o campo está vazio
        If Not supValidaCampo(trgPosicaoLogradouro) Then Exit Sub

        Select Case Col
            Case 2
                locPosicaoLogradouro(Row).DsSegmento = Value
            Case 3

                ' A value of "0" is refused when the row has no neighborhood yet; otherwise it is
                ' stored.
                If Value = "0" Then
                    If locPosicaoLogradouro(Row).cdBairro = 0 Then
                        supSMsgBox("M0032 - Código do Bairro não informado!", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        locPosicaoLogradouro(Row).cdBairro = Value
                    End If
                Else

                    ' Any other code must name an existing neighborhood of the current
                    ' municipality. Its name is then written into column 4.
                    If funProcuraNmBairro(mskcdPais.Text, mskcdUF.Text, Me.mskcdMunicipio.Text, Value) = "" Then
                        supSMsgBox("M0032 - Bairro não Cadastrado!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    locPosicaoLogradouro(Row).cdBairro = Value
                    trgPosicaoLogradouro.ColumnText(4) = funProcuraNmBairro(mskcdPais.Text, mskcdUF.Text, Me.mskcdMunicipio.Text, locPosicaoLogradouro(Row).cdBairro)
                End If

            Case 5
                ilposicao = InStr(Value, "-")

                If ilposicao Then

                    ' A CEP with a dash is rebuilt as five plus three digits without the dash. For
                    ' example, "1234-56" becomes "01234" and "056", giving "01234056".
                    locPosicaoLogradouro(Row).cdCep = VB6Methods.Format6(Mid(Value, 1, ilposicao - 1), "00000", 0, 0) & VB6Methods.Format6(Mid(Value, ilposicao + 1, VB6Methods.Len6(Value) - ilposicao + 1), "000", 0, 0)
                Else
                    ' A CEP without a dash is padded to eight digits, so "1234567" becomes
                    ' "01234567"; an empty cell stores 0.
                    locPosicaoLogradouro(Row).cdCep = If(Value = "", 0, VB6Methods.Format6(Val(Value), "00000000", 0, 0))
                End If

            Case 6
                ' The street type code is required and must exist. Its name is then written into
                ' column 7.
                If Value Is Nothing OrElse Value = "0" Then
                    supSMsgBox("M0032 - Tipo de Logradouro não informado!", 48)
                    Cancel = True
                    Exit Sub
                Else
                    If funProcuraNaTipoLogradouro(Value) = "" Then
                        supSMsgBox("M0032 - Tipo de Logradouro não Cadastrado!", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        locPosicaoLogradouro(Row).CdTipoLogradouro = Value
                        trgPosicaoLogradouro.ColumnText(7) = funProcuraNaTipoLogradouro(Trim(locPosicaoLogradouro(Row).CdTipoLogradouro))
                    End If
                End If

        End Select
        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Capitalizes the first letter of the trimmed text and leaves the rest unchanged, so "rua das
    ''' flores" becomes "Rua das flores".
    ''' </summary>
    Public Sub msknaLogradouro_Leave()

        On Error GoTo Trata_Erro

        '   Verifica se o campo está vazio
        If Not supValidaCampo(msknaLogradouro) Then Exit Sub

        If Not supCampoPreenchido(msknaLogradouro) Then Exit Sub

        msknaLogradouro.Text = UCase(Left(Trim(msknaLogradouro.Text), 1)) & Mid(Trim(msknaLogradouro.Text), 2)

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    Public Sub msknmLogradouro_Leave()

        On Error GoTo Trata_Erro

        '   Verifica se o campo está vazio
        If Not supValidaCampo(Me.msknmLogradouro) Then Exit Sub

        ' Verifica se o campo está vazio
        If Not supCampoPreenchido(msknmLogradouro) Then Exit Sub

        msknmLogradouro.Text = UCase(Left(Trim(msknmLogradouro.Text), 1)) & Mid(Trim(msknmLogradouro.Text), 2)

        ' A trimmed name shorter than 31 characters is copied into msknaLogradouro when that field
        ' is empty; a longer name leaves the field for the user to fill.
        If VB6Methods.Len6(Trim(msknmLogradouro.Text)) < 31 And String.IsNullOrEmpty(Me.msknaLogradouro.Text) Then
            Me.msknaLogradouro.Text = Me.msknmLogradouro.Text
        End If

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2 ' Descarrega o Form
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Hands the form to the SUControlador base; the handlers reach it through Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
