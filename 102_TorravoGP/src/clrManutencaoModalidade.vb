' Reassigns SEFIP movement records of one competence from a source modality to a target modality
' and then regenerates the SEFIP files. The user enters the competence (month/year) and the
' 13th-salary flag, picks a source modality, and moves people from the left list to the right
' list. Each list is mirrored by a 1-based record array holding a composite key per person. Grava
' turns the right-hand array into UPDATE statements on the grouping company's database.
' subCarregaEmpresaAgrupadora must run first, because every cross-database query builds its table
' names from glfnmBancoEmpresaAgrupadora.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Public Class clrManutencaoModalidade
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Records shown in lstModalidadeFim (people moved to a target modality). Index 0 is never
    ''' used: the array is reset with ReDim(0) and grows from index 1, so loops run from 1 to
    ''' UBound6.
    ''' </summary>
    Private locRegModalidadeFim() As locRegistro
    ''' <summary>
    ''' Records read by Leitura for the source modality and shown in lstModalidadeini. It is 1-based
    ''' like locRegModalidadeFim, and entries leave it when they move to the other array.
    ''' </summary>
    Private locRegModalidadeIni() As locRegistro
    ''' <summary>
    ''' Reset to 0 by the Limpa button; nothing else in this class reads it.
    ''' </summary>
    Private locRegistroExiste As Int16

    ''' <summary>
    ''' One field of the SEFIP layout as read from the SEFIPLayout table: its record type, field
    ''' code, description, start and end positions, length, type letter and rule code.
    ''' </summary>
    Friend Structure TypRegistro
        Implements ICloneable
        Dim cdLayout As Int16
        Dim tpRegistro As Int16
        Dim cdCampo As Int16
        Dim dsCampo As VBLibrary.VB6FixedString
        Dim PosIni As Int16
        Dim PosFim As Int16
        Dim Tamanho As Int16
        Dim Tipo As VBLibrary.VB6FixedString
        Dim cdRegra As Int16

        ''' <summary>
        ''' Structures cannot declare a parameterless constructor, so the Boolean argument only
        ''' gives callers a way to run InitializeUDT when they create a value.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        ''' <summary>
        ''' Allocates the two fixed-length strings (100 and 1 characters). Their Value cannot be set
        ''' until this has run.
        ''' </summary>
        Public Sub InitializeUDT()
            dsCampo = New VBLibrary.VB6FixedString(100)
            Tipo = New VBLibrary.VB6FixedString(1)
        End Sub

        ''' <summary>
        ''' Copies the structure by assignment, then gives the copy its own clones of the two
        ''' fixed-string fields instead of the instances held by the original.
        ''' </summary>
        Public Function Clone() As TypRegistro
            Dim objClone As TypRegistro = Me
            objClone.dsCampo = dsCampo.Clone()
            objClone.Tipo = Tipo.Clone()
            Return objClone
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' Entry in the two move lists. cdModalidade is the modality code (0, 1 or 9) the entry
    ''' currently belongs to. cdItemData is the list ItemData used to match a list line to its
    ''' entry. nmPessoa is the text shown. cdChave packs registration, contract and company into one
    ''' number (see Leitura).
    ''' </summary>
    Friend Structure locRegistro
        Dim cdModalidade As Int16
        Dim cdItemData As Integer
        Dim nmPessoa As String
        Dim cdChave As Double
    End Structure

    ''' <summary>
    ''' Layout fields for layout 1, one array per record type 0, 10, 20 and 30, filled by
    ''' CarregaLayout and 1-based. Leitura uses entry 9 of Layout30 to find where the name sits
    ''' inside cdRegistro.
    ''' </summary>
    Private Layout00() As TypRegistro
    Private Layout10() As TypRegistro
    Private Layout20() As TypRegistro
    Private Layout30() As TypRegistro

    ''' <summary>
    ''' Folder passed to the SEFIP file generation after saving: glbPathDatabase plus the company
    ''' code padded to four digits.
    ''' </summary>
    Private locnmDir As String = ""
    ''' <summary>
    ''' True when the chosen competence has at least one movement row of type 20. It is set in
    ''' chkCompetencia13_Leave and cleared in Limpa_form.
    ''' </summary>
    Private locGeraTomador As Boolean
    ''' <summary>
    ''' True when a SEFIP_Historico_Competencia row for the competence has DT_ATUALIZACAO filled.
    ''' While it is true, cboModalidadeFim_Click does not enable the Grava button.
    ''' </summary>
    Private locSefipAtualizada As Boolean
    ''' <summary>
    ''' Name of the grouping company's database, used as the prefix in
    ''' "&lt;name&gt;.dbo.&lt;table&gt;" in every SEFIP query. It stays empty until
    ''' subCarregaEmpresaAgrupadora sets it.
    ''' </summary>
    Private glfnmBancoEmpresaAgrupadora As String = ""

    ''' <summary>
    ''' Set in Form_Load so that Form_Paint clears the form only on the first paint.
    ''' </summary>
    Private glfidPrimeiraVez As Boolean

    ''' <summary>
    ''' Returns the latest competence with FL_SITUACAO = 0 as a six-character "mmyyyy" string. It
    ''' returns an empty string when there is no such row, the query fails or an error is shown.
    ''' </summary>
    Private Function funRetornaUltimaCompetenciaGerada() As String

        Dim strSQL As String
        Dim rstHistoricoCompetencia As DAORecordset

        funRetornaUltimaCompetenciaGerada = ""
        Try
            strSQL = "SELECT"
            ' Each month/year pair is turned into a "month/01/year" text and cast to a date, so
            ' MAX compares real dates rather than separate month and year numbers.
            strSQL = strSQL & "   MAX(Cast(Cast(Nr_mes_competencia AS VARCHAR(2)) + '/01/' + Cast(Nr_ano_competencia AS VARCHAR(4)) AS DATETIME)) AS Dtcompetencia"
            strSQL = strSQL & " FROM"
            strSQL = strSQL & "   " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIP_HISTORICO_COMPETENCIA "
            strSQL = strSQL & " WHERE FL_SITUACAO =  0"
            ' When the recordset cannot be opened the function keeps its initial empty result.
            If supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstHistoricoCompetencia) = True Then
                If Not IsNull(rstHistoricoCompetencia("DtCompetencia").Value) Then
                    ' MAX over no rows yields a single NULL row. The IsNull test keeps the empty
                    ' result in that case.
                    funRetornaUltimaCompetenciaGerada = Format6(rstHistoricoCompetencia("DtCompetencia").Value, "mmyyyy", 0, 0)
                End If
                rstHistoricoCompetencia.Close()
            End If
        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Finds the grouping company and stores its database name in glfnmBancoEmpresaAgrupadora. It
    ''' walks RolEmpresas and stops at the first company whose own database exists and whose
    ''' SEFIPEmpresaAgrupadora gives a code above zero. If none does, the current company
    ''' (glbCdEmpresa) is used.
    ''' </summary>
    Private Sub subCarregaEmpresaAgrupadora()
        Dim intCdEmpresaAgrupadora As Int16
        Dim rstEmpresa As DAORecordset
        Dim strNomeBancoEmpresa As String

        strNomeBancoEmpresa = ""
        'Carrega o nome do Banco de Dados da Empresa Agrupadora
        Try
            ' A failure to open RolEmpresas leaves glfnmBancoEmpresaAgrupadora unchanged, which
            ' may be an empty string.
            If Not supCreateRecordset("SELECT * FROM RolEmpresas", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstEmpresa) Then
                Exit Sub
            Else
                While Not rstEmpresa.EOF
                    ' The company code is turned into a database name, and master.dbo.sysdatabases
                    ' is then checked so that only databases that exist are queried. Single quotes
                    ' are doubled before the name goes into the SQL literal.
                    strNomeBancoEmpresa = TraduzBancoDadosINI(rstEmpresa("cdEmpresa").Value, "")
                    glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(strNomeBancoEmpresa), "'", "''") & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        ' COALESCE turns a NULL grouping code into 0, so the "> 0" test below
                        ' treats NULL and 0 alike and the loop moves to the next company.
                        glbSQL = "Select coalesce(cdempresaagrupadora,0) AS CdEmpresa " & " from " & strNomeBancoEmpresa & ".dbo.SEFIPEmpresaAgrupadora"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                            Exit Sub
                        End If
                        If Not glbSnapShot.EOF Then
                            ' The first positive code wins and ends the loop. Every other path
                            ' closes glbSnapShot itself, because the next query reuses it.
                            If glbSnapShot("cdEmpresa").Value > 0 Then
                                intCdEmpresaAgrupadora = glbSnapShot("cdEmpresa").Value
                                glbSnapShot.Close()
                                Exit While
                            Else
                                glbSnapShot.Close()
                            End If
                        Else
                            glbSnapShot.Close()
                        End If
                    Else
                        glbSnapShot.Close()
                    End If

                    rstEmpresa.MoveNext()
                End While

                rstEmpresa.Close()

                ' Fallback: with no positive grouping code, the current company's own database is
                ' used.
                If intCdEmpresaAgrupadora = 0 Then intCdEmpresaAgrupadora = glbCdEmpresa
                glfnmBancoEmpresaAgrupadora = TraduzBancoDadosINI(intCdEmpresaAgrupadora, "")
            End If
        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Refills the right-hand list with the entries of locRegModalidadeFim that carry the chosen
    ''' target code. Entries get the target code when they are moved, so switching the target shows
    ''' only the people moved to it.
    ''' </summary>
    Public Sub cboModalidadeFim_Click()
        Dim intX As Int16
        Try
            If cboModalidadeIni.ListIndex <> -1 Then
                ' Grava is enabled only when the competence has not been marked as updated
                ' (locSefipAtualizada) and supPermiteGravacao allows it. Otherwise the button
                ' keeps its current state.
                If Not locSefipAtualizada Then
                    sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                End If
                ' The list is rebuilt from the array each time, so array and list hold the same
                ' entries in array order.
                lstModalidadeFim.Clear()
                For intX = 1 To UBound6(locRegModalidadeFim, 1)
                    ' ItemData of the selected combo line holds the modality code (0, 1 or 9) set
                    ' in CarregaModalidade.
                    If locRegModalidadeFim(intX).cdModalidade = cboModalidadeFim.ItemData(cboModalidadeFim.ListIndex) Then
                        lstModalidadeFim.AddItem(locRegModalidadeFim(intX).nmPessoa, -1)
                        lstModalidadeFim.ItemData(lstModalidadeFim.NewIndex) = locRegModalidadeFim(intX).cdItemData
                    End If
                Next
            End If

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a fresh move session for the chosen source modality. It empties both arrays, reloads
    ''' the people from the database through Leitura, fills the left list, and offers the other
    ''' modalities as targets.
    ''' </summary>
    Public Sub cboModalidadeIni_Click()
        Dim intX As Int16

        Try
            If cboModalidadeIni.ListIndex <> -1 Then
                ' Both arrays are reset to a single unused slot 0. Any people moved earlier and
                ' not yet saved are dropped from the right side.
                ReDim locRegModalidadeFim(0)
                ReDim locRegModalidadeIni(0)
                ' Leitura appends to locRegModalidadeIni and numbers the entries 1, 2, 3, ..., so
                ' the ItemData values of the left list are unique for this session.
                Call Leitura()
                lstModalidadeini.Clear()
                For intX = 1 To UBound6(locRegModalidadeIni, 1)
                    ' Leitura stamps every entry with this same combo code, so this filter keeps
                    ' all of them right after a reload.
                    If locRegModalidadeIni(intX).cdModalidade = cboModalidadeIni.ItemData(cboModalidadeIni.ListIndex) Then
                        lstModalidadeini.AddItem(locRegModalidadeIni(intX).nmPessoa, -1)
                        lstModalidadeini.ItemData(lstModalidadeini.NewIndex) = locRegModalidadeIni(intX).cdItemData
                    End If
                Next
                ' The target combo is filled with every modality except the source one.
                Call CarregaModalidade(cboModalidadeIni.ItemData(cboModalidadeIni.ListIndex))
            End If

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the target combo with the modality codes the source can move to, leaving out the
    ''' source code itself. With the 13th-salary box checked only codes 1 and 9 are offered. For
    ''' example, source 1 with the box checked leaves only 9, and source 0 without it offers 1 and
    ''' 9.
    ''' </summary>
    Sub CarregaModalidade(ByVal Pmodalidade As Int16)
        cboModalidadeFim.Clear()
        ' chkCompetencia13.Value is 1 when checked and 0 when not; that value is used here as the
        ' condition.
        If chkCompetencia13.Value Then
            If Pmodalidade <> 1 Then
                cboModalidadeFim.AddItem("1 - Declaração ao FGTS e a Previdência", -1)
                cboModalidadeFim.ItemData(cboModalidadeFim.NewIndex) = 1
            End If
            If Pmodalidade <> 9 Then
                cboModalidadeFim.AddItem("9 - Confirmação de Informações Anteriores - Recolhimento/Declaração", -1)
                cboModalidadeFim.ItemData(cboModalidadeFim.NewIndex) = 9
            End If
        Else
            If Pmodalidade <> 0 Then
                cboModalidadeFim.AddItem("   - Recolhimento ao FGTS e Declaração à Previdência", -1)
                cboModalidadeFim.ItemData(cboModalidadeFim.NewIndex) = 0
            End If
            If Pmodalidade <> 1 Then
                cboModalidadeFim.AddItem("1 - Declaração ao FGTS e a Previdência", -1)
                cboModalidadeFim.ItemData(cboModalidadeFim.NewIndex) = 1
            End If
            If Pmodalidade <> 9 Then
                cboModalidadeFim.AddItem("9 - Confirmação de Informações Anteriores - Recolhimento/Declaração", -1)
                cboModalidadeFim.ItemData(cboModalidadeFim.NewIndex) = 9
            End If
        End If
    End Sub

    ''' <summary>
    ''' Once a source modality is chosen, the combo and its label are disabled. The source cannot
    ''' change while people are being moved; the Limpa button enables them again.
    ''' </summary>
    Public Sub cboModalidadeIni_Leave()
        Try
            If cboModalidadeIni.ListIndex <> -1 Then
                Me.cboModalidadeIni.Enabled = False
                Label2.Enabled = False
            End If

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the 13th-salary flag is confirmed, the competence is fixed. A query checks whether any
    ''' type-20 movement exists for it, both competence fields are locked, and the first source
    ''' modality is selected.
    ''' </summary>
    Public Sub chkCompetencia13_Leave()
        Try
            If Not supValidaCampo(Me.chkCompetencia13) Then
                Exit Sub
            End If

            ' TOP 1 is enough because only the existence of a row matters. The competence is
            ' matched by year and month of "01/" plus the masked text, and by the 13th-salary
            ' flag.
            glbSQL = "SELECT"
            glbSQL = glbSQL & "   TOP 1 "
            glbSQL = glbSQL & "   Tpregistro"
            glbSQL = glbSQL & " FROM"
            glbSQL = glbSQL & "   " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefipmovimento AS Sefipmovimento"
            glbSQL = glbSQL & "   INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefip_historico_competencia AS Sefip_historico_competencia"
            glbSQL = glbSQL & "     ON Sefip_historico_competencia.Pkid = Sefipmovimento.Fk_sefip_historico_competencia"
            glbSQL = glbSQL & " WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(" & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) & ")"
            glbSQL = glbSQL & "    AND Sefip_historico_competencia.Nr_mes_competencia = Month(" & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) & ")"
            ' The stored flag is -1 for a 13th-salary competence and 0 otherwise, so the checkbox
            ' value 1 is mapped to -1 here.
            If Me.chkCompetencia13.Value = 1 Then
                glbSQL = glbSQL & "    AND Sefip_historico_competencia.Fl_competencia_13 = -1 "
            Else
                glbSQL = glbSQL & "    AND Sefip_historico_competencia.Fl_competencia_13 = 0 "
            End If
            glbSQL = glbSQL & "    AND Sefipmovimento.Tpregistro = 20 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' locGeraTomador becomes True when the grouping database has at least one movement of
            ' record type 20 for this competence.
            If Not glbSnapShot.EOF Then
                locGeraTomador = True
            Else
                locGeraTomador = False
            End If

            glbSnapShot.Close()
            ' Locking the date and the checkbox keeps the competence used by Leitura and Grava the
            ' same as the one validated here.
            Me.mskdtCompetencia.Enabled = False
            Me.chkCompetencia13.Enabled = False
            ' Index 0 is the line with code 0, the first item added in Form_Load.
            Me.cboModalidadeIni.ListIndex = 0

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected people from the left list to the right list. For each one a new
    ''' locRegModalidadeFim entry is added with the target code, its cdChave is copied from the
    ''' matching locRegModalidadeIni entry, and that entry is removed.
    ''' </summary>
    Public Sub cmdEspecificoFim_Click()
        Dim itrModalidadeFim As Int16
        Dim itrModalidadeIni As Int16
        Dim itrModalidadeIni2 As Int16

        Try
            'verifica se existe modalidade selecionada
            If cboModalidadeFim.ListIndex = -1 Then
                ' Without a target, the new entries would have no modality code to carry, so the
                ' move is refused.
                supSMsgBox("Selecione uma Modalidade Destino!", 48)
                supVoltaCampo(cboModalidadeFim)
                Exit Sub
            End If

            'se existir manda pra proxima lista 
            For itrModalidadeFim = 0 To lstModalidadeini.ListCount
                ' The loop bound includes ListCount. Indexes whose text is empty are skipped by
                ' this test.
                If lstModalidadeini.List(itrModalidadeFim) <> "" Then
                    If lstModalidadeini.Selected(itrModalidadeFim) = True Then
                        lstModalidadeFim.AddItem(lstModalidadeini.List(itrModalidadeFim), -1)
                        lstModalidadeFim.ItemData(lstModalidadeFim.NewIndex) = lstModalidadeini.ItemData(itrModalidadeFim)
                        ' The new entry gets the displayed name, the same ItemData, and the code
                        ' of the currently selected target.
                        ReDim Preserve locRegModalidadeFim(UBound6(locRegModalidadeFim, 1) + 1)
                        locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).nmPessoa = lstModalidadeini.List(itrModalidadeFim)
                        locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).cdItemData = lstModalidadeini.ItemData(itrModalidadeFim)
                        locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).cdModalidade = cboModalidadeFim.ItemData(cboModalidadeFim.ListIndex)
                        ' Finds the source entry with the same ItemData to take its cdChave, the
                        ' key Grava needs to build its UPDATE.
                        For itrModalidadeIni = 1 To UBound6(locRegModalidadeIni, 1)
                            ' The upper bound of a For loop is evaluated once, so after an entry
                            ' is removed this check stops the loop from reading past the shrunken
                            ' array.
                            If itrModalidadeIni > UBound6(locRegModalidadeIni, 1) Then Exit For
                            If locRegModalidadeIni(itrModalidadeIni).cdItemData = lstModalidadeini.ItemData(itrModalidadeFim) Then
                                locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).cdChave = locRegModalidadeIni(itrModalidadeIni).cdChave
                                ' Removal by shifting: every later entry moves one slot down, then
                                ' the array shrinks by one. For example, removing entry 2 of 4
                                ' copies 3 to 2 and 4 to 3 and leaves UBound 3.
                                For itrModalidadeIni2 = itrModalidadeIni + 1 To UBound6(locRegModalidadeIni, 1)
                                    locRegModalidadeIni(itrModalidadeIni2 - 1).nmPessoa = locRegModalidadeIni(itrModalidadeIni2).nmPessoa
                                    locRegModalidadeIni(itrModalidadeIni2 - 1).cdItemData = locRegModalidadeIni(itrModalidadeIni2).cdItemData
                                    locRegModalidadeIni(itrModalidadeIni2 - 1).cdModalidade = locRegModalidadeIni(itrModalidadeIni2).cdModalidade
                                    locRegModalidadeIni(itrModalidadeIni2 - 1).cdChave = locRegModalidadeIni(itrModalidadeIni2).cdChave
                                Next
                                ReDim Preserve locRegModalidadeIni(UBound6(locRegModalidadeIni, 1) - 1)
                            End If
                        Next
                        ' Removing the line moves the following lines up by one. The counter is
                        ' stepped back so the line that now sits at this index is tested too.
                        lstModalidadeini.RemoveItem(itrModalidadeFim)
                        itrModalidadeFim = itrModalidadeFim - 1
                    End If
                End If
            Next
            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reverse of cmdEspecificoFim: moves the selected people from the right list back to the left
    ''' one. Their cdChave moves from locRegModalidadeFim into a new locRegModalidadeIni entry.
    ''' </summary>
    Public Sub cmdEspecificoIni_Click()
        Dim itrModalidadeFim As Int16
        Dim itrModalidadeIni As Int16
        Dim itrModalidadeFim2 As Int16

        Try
            'verifica se existe modalidade selecionada
            If cboModalidadeFim.ListIndex = -1 Then
                supSMsgBox("Selecione uma Modalidade Destino!", 48)
                supVoltaCampo(cboModalidadeFim)
                Exit Sub
            End If

            'se existir manda pra proxima lista 
            For itrModalidadeFim = 0 To lstModalidadeFim.ListCount
                If lstModalidadeFim.List(itrModalidadeFim) <> "" Then
                    If lstModalidadeFim.Selected(itrModalidadeFim) = True Then
                        lstModalidadeini.AddItem(lstModalidadeFim.List(itrModalidadeFim), -1)
                        lstModalidadeini.ItemData(lstModalidadeini.NewIndex) = lstModalidadeFim.ItemData(itrModalidadeFim)
                        ReDim Preserve locRegModalidadeIni(UBound6(locRegModalidadeIni, 1) + 1)
                        locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).nmPessoa = lstModalidadeFim.List(itrModalidadeFim)
                        locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdItemData = lstModalidadeFim.ItemData(itrModalidadeFim)
                        ' Entries coming back take the source combo's code, so a later
                        ' cboModalidadeIni refresh filter still matches them.
                        locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdModalidade = cboModalidadeIni.ItemData(cboModalidadeIni.ListIndex)
                        ' The matching target entry is found by ItemData, its key is copied, and
                        ' it is removed by shifting the later entries down.
                        For itrModalidadeFim2 = 1 To UBound6(locRegModalidadeFim, 1)
                            If itrModalidadeFim2 > UBound6(locRegModalidadeFim, 1) Then Exit For
                            If locRegModalidadeFim(itrModalidadeFim2).cdItemData = lstModalidadeFim.ItemData(itrModalidadeFim) Then
                                locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdChave = locRegModalidadeFim(itrModalidadeFim2).cdChave
                                For itrModalidadeIni = itrModalidadeFim2 + 1 To UBound6(locRegModalidadeFim, 1)
                                    locRegModalidadeFim(itrModalidadeIni - 1).nmPessoa = locRegModalidadeFim(itrModalidadeIni).nmPessoa
                                    locRegModalidadeFim(itrModalidadeIni - 1).cdItemData = locRegModalidadeFim(itrModalidadeIni).cdItemData
                                    locRegModalidadeFim(itrModalidadeIni - 1).cdModalidade = locRegModalidadeFim(itrModalidadeIni).cdModalidade
                                    locRegModalidadeFim(itrModalidadeIni - 1).cdChave = locRegModalidadeFim(itrModalidadeIni).cdChave
                                Next
                                ReDim Preserve locRegModalidadeFim(UBound6(locRegModalidadeFim, 1) - 1)
                            End If
                        Next
                        lstModalidadeFim.RemoveItem(itrModalidadeFim)
                        ' Stepping back after RemoveItem keeps the next line, which now has this
                        ' index, from being skipped.
                        itrModalidadeFim = itrModalidadeFim - 1
                    End If
                End If
            Next
            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same as cmdEspecificoFim but with no selection test: every non-empty line of the left list
    ''' moves to the right with the chosen target code.
    ''' </summary>
    Public Sub cmdtodosFim_Click()
        Dim itrModalidadeFim As Int16
        Dim itrModalidadeIni As Int16
        Dim itrModalidade2 As Int16

        Try
            'verifica se existe modalidade selecionada
            If cboModalidadeFim.ListIndex = -1 Then
                supSMsgBox("Selecione uma Modalidade Destino!", 48)
                supVoltaCampo(cboModalidadeFim)
                Exit Sub
            End If

            ' The counter steps back after each removal, so the loop keeps reading index 0 until
            ' the list is empty and List(0) returns empty text.
            For itrModalidadeFim = 0 To lstModalidadeini.ListCount
                If lstModalidadeini.List(itrModalidadeFim) <> "" Then
                    lstModalidadeFim.AddItem(lstModalidadeini.List(itrModalidadeFim), -1)
                    lstModalidadeFim.ItemData(lstModalidadeFim.NewIndex) = lstModalidadeini.ItemData(itrModalidadeFim)
                    ReDim Preserve locRegModalidadeFim(UBound6(locRegModalidadeFim, 1) + 1)
                    locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).nmPessoa = lstModalidadeini.List(itrModalidadeFim)
                    locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).cdItemData = lstModalidadeini.ItemData(itrModalidadeFim)
                    locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).cdModalidade = cboModalidadeFim.ItemData(cboModalidadeFim.ListIndex)
                    For itrModalidade2 = 1 To UBound6(locRegModalidadeIni, 1)
                        If itrModalidade2 > UBound6(locRegModalidadeIni, 1) Then Exit For
                        If locRegModalidadeIni(itrModalidade2).cdItemData = lstModalidadeini.ItemData(itrModalidadeFim) Then
                            locRegModalidadeFim(UBound6(locRegModalidadeFim, 1)).cdChave = locRegModalidadeIni(itrModalidade2).cdChave
                            For itrModalidadeIni = itrModalidade2 + 1 To UBound6(locRegModalidadeIni, 1)
                                locRegModalidadeIni(itrModalidadeIni - 1).nmPessoa = locRegModalidadeIni(itrModalidadeIni).nmPessoa
                                locRegModalidadeIni(itrModalidadeIni - 1).cdItemData = locRegModalidadeIni(itrModalidadeIni).cdItemData
                                locRegModalidadeIni(itrModalidadeIni - 1).cdModalidade = locRegModalidadeIni(itrModalidadeIni).cdModalidade
                                locRegModalidadeIni(itrModalidadeIni - 1).cdChave = locRegModalidadeIni(itrModalidadeIni).cdChave
                            Next
                            ReDim Preserve locRegModalidadeIni(UBound6(locRegModalidadeIni, 1) - 1)
                        End If
                    Next
                    ' The line is removed only after its key has been taken from the source array,
                    ' because the ItemData lookup above reads it from the list.
                    lstModalidadeini.RemoveItem(itrModalidadeFim)
                    itrModalidadeFim = itrModalidadeFim - 1
                End If
            Next
            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every line of the right list back to the left list and the source array. A target must
    ''' still be selected, as in the other move buttons.
    ''' </summary>
    Public Sub cmdTodosIni_Click()
        Dim itrModalidadeFim As Int16
        Dim itrModalidadeIni As Int16
        Dim itrModalidade2 As Int16

        Try
            'verifica se existe modalidade selecionada
            If cboModalidadeFim.ListIndex = -1 Then
                supSMsgBox("Selecione uma Modalidade Destino!", 48)
                supVoltaCampo(cboModalidadeFim)
                Exit Sub
            End If
            ' The loop runs up to the starting ListCount and steps back after each removal, so it
            ' empties the list line by line from the top.
            For itrModalidade2 = 0 To lstModalidadeFim.ListCount
                If lstModalidadeFim.List(itrModalidade2) <> "" Then
                    lstModalidadeini.AddItem(lstModalidadeFim.List(itrModalidade2), -1)
                    lstModalidadeini.ItemData(lstModalidadeini.NewIndex) = lstModalidadeFim.ItemData(itrModalidade2)
                    ReDim Preserve locRegModalidadeIni(UBound6(locRegModalidadeIni, 1) + 1)
                    locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).nmPessoa = lstModalidadeFim.List(itrModalidade2)
                    locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdItemData = lstModalidadeFim.ItemData(itrModalidade2)
                    ' Returned entries take the source modality code, the same code Leitura gave
                    ' them.
                    locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdModalidade = cboModalidadeIni.ItemData(cboModalidadeIni.ListIndex)
                    For itrModalidadeFim = 1 To UBound6(locRegModalidadeFim, 1)
                        If itrModalidadeFim > UBound6(locRegModalidadeFim, 1) Then Exit For
                        If locRegModalidadeFim(itrModalidadeFim).cdItemData = lstModalidadeFim.ItemData(itrModalidade2) Then
                            locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdChave = locRegModalidadeFim(itrModalidadeFim).cdChave
                            For itrModalidadeIni = itrModalidadeFim + 1 To UBound6(locRegModalidadeFim, 1)
                                locRegModalidadeFim(itrModalidadeIni - 1).nmPessoa = locRegModalidadeFim(itrModalidadeIni).nmPessoa
                                locRegModalidadeFim(itrModalidadeIni - 1).cdItemData = locRegModalidadeFim(itrModalidadeIni).cdItemData
                                locRegModalidadeFim(itrModalidadeIni - 1).cdModalidade = locRegModalidadeFim(itrModalidadeIni).cdModalidade
                                locRegModalidadeFim(itrModalidadeIni - 1).cdChave = locRegModalidadeFim(itrModalidadeIni).cdChave
                            Next
                            ReDim Preserve locRegModalidadeFim(UBound6(locRegModalidadeFim, 1) - 1)
                            ' After the array shrinks, this stops the scan if the current index is
                            ' now past the new upper bound.
                            If itrModalidadeFim > UBound6(locRegModalidadeFim, 1) Then Exit For
                        End If
                    Next
                    lstModalidadeFim.RemoveItem(itrModalidade2)
                    itrModalidade2 = itrModalidade2 - 1
                End If
            Next
            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only. The flag is set at the end of Form_Load and cleared
    ''' here.
    ''' </summary>
    Public Sub Form_Paint()

        Try
            If glfidPrimeiraVez Then
                glfidPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the competence when leaving the field, then records in locSefipAtualizada whether
    ''' that competence already has an updated SEFIP history row.
    ''' </summary>
    Public Sub mskdtCompetencia_Leave()
        Try
            If Not supValidaCampo(Me.mskdtCompetencia) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(Me.mskdtCompetencia) Then
                Exit Sub
            Else
                If Me.mskdtCompetencia.FormattedText <> "" Then
                    ' The masked text is formatted as "00/0000", prefixed with "01/", and
                    ' formatted again as "yyyymm". The check then compares those six digits with
                    ' 175302. A competence for month 05 of year 1800 gives "180005", which passes.
                    If Format6("01/" & Format6(Me.mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175302 Then
                        supSMsgBox("Competência não pode ser menor que 01/01/1753 (" & Format6(Me.mskdtCompetencia.Text, "01/00/0000", 0, 0) & ").", 48)
                        supVoltaCampo(Me.mskdtCompetencia)
                        Exit Sub
                    End If

                    ' Second check on the year alone: Mid$ from position 4 of "MM/YYYY" is the
                    ' four-digit year.
                    If Mid$(Format6(Me.mskdtCompetencia.Text, "00/0000", 0, 0), 4) < 1753 Then
                        supSMsgBox("Competência não pode ser menor que 01/01/1753 (" & Format6(Me.mskdtCompetencia.Text, "01/00/0000", 0, 0) & ").", 48)
                        supVoltaCampo(Me.mskdtCompetencia)
                        Exit Sub
                    End If
                End If

                ' A competence later than the payroll reference date (glbDtRef) is refused and
                ' focus returns to the field. The history query below still runs.
                If CDate6("01/" & Me.mskdtCompetencia.FormattedText) > CDate6(glbDtRef) Then
                    supSMsgBox("Competência maior que a data da Folha.", 48)
                    supVoltaCampo(Me.mskdtCompetencia)
                End If
            End If

            ' This table is read from the current company database (glbDataBaseEmpresa), not
            ' through the grouping-database prefix used elsewhere.
            glbSQL = "Select * from SEFIP_Historico_Competencia"
            glbSQL = glbSQL & " where NR_ANO_COMPETENCIA =" & Year("01/" & Me.mskdtCompetencia.FormattedText)
            glbSQL = glbSQL & " and NR_MES_COMPETENCIA =" & Month("01/" & Me.mskdtCompetencia.FormattedText)
            glbSQL = glbSQL & " and not(DT_ATUALIZACAO is null)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' Reset before the check, so an empty result always leaves the flag False.
            locSefipAtualizada = False

            If Not glbSnapShot.EOF Then
                locSefipAtualizada = True
            End If

            glbSnapShot.Close()

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the modality moves and regenerates the SEFIP files. Every entry in locRegModalidadeFim
    ''' becomes one UPDATE inside a single transaction. The competence, 13th-salary flag,
    ''' registration, contract and company identify the rows to update.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim itrMovimentoModalidade As Int16

        ' This method uses VB6-style On Error handling, so failures go to Trata_Erro instead of a
        ' Try block.
        On Error GoTo Trata_Erro

        Screen6.MousePointer = 11
#If PARTNER = 0 Then
        ' Built only when PARTNER is 0. In that build the user's authorisation for the Grava menu
        ' action is checked first.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If
#End If

        ' All UPDATEs share one transaction, so either every move is committed or, on the first
        ' failure, all of them are rolled back.
        supBeginTrans()
        For itrMovimentoModalidade = 1 To UBound6(locRegModalidadeFim, 1)
            glbSQL = "UPDATE " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefipmovimento "
            glbSQL = glbSQL & " SET "
            ' Target codes 0, 1 and 9 are stored as 100, 101 and 109. Leitura's IN lists include
            ' both forms, so moved rows are still found under their modality.
            Select Case locRegModalidadeFim(itrMovimentoModalidade).cdModalidade
                Case 0
                    glbSQL = glbSQL & " cdModalidade = 100"
                Case 1
                    glbSQL = glbSQL & " cdModalidade = 101"
                Case 9
                    glbSQL = glbSQL & " cdModalidade = 109"
            End Select
            glbSQL = glbSQL & " FROM   " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefipmovimento AS Sefipmovimento"
            glbSQL = glbSQL & "        INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefip_historico_competencia AS Sefip_historico_competencia"
            glbSQL = glbSQL & "          ON Sefip_historico_competencia.Pkid = Sefipmovimento.Fk_sefip_historico_competencia"
            glbSQL = glbSQL & "        INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefip_historico_competencia_empresa AS Sefip_historico_competencia_empresa"
            glbSQL = glbSQL & "          ON Sefip_historico_competencia_empresa.Pkid = Sefipmovimento.Fk_sefip_historico_competencia_empresa"
            glbSQL = glbSQL & " WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(" & funSQLAjustaData("01/" & Me.mskdtCompetencia.FormattedText) & ")"
            glbSQL = glbSQL & "    AND Sefip_historico_competencia.Nr_mes_competencia = Month(" & funSQLAjustaData("01/" & Me.mskdtCompetencia.FormattedText) & ")"
            If Me.chkCompetencia13.Value = 1 Then
                glbSQL = glbSQL & " AND Sefip_historico_competencia.FL_COMPETENCIA_13 = -1"
            Else
                glbSQL = glbSQL & " AND Sefip_historico_competencia.FL_COMPETENCIA_13 = 0"
            End If
            ' cdChave is split back into its parts. For key 12302005 (registration 123, contract
            ' 2, company 5), CStr gives "12302005", length 8. The first 8 - 5 = 3 characters are
            ' the registration, "123".
            glbSQL = glbSQL & " AND SefipMovimento.cdmatricula = " & Mid$(CStr(locRegModalidadeFim(itrMovimentoModalidade).cdChave), 1, Len6(CStr(locRegModalidadeFim(itrMovimentoModalidade).cdChave)) - 5)
            ' Two characters from position length - 4 are the contract: from "12302005" that is
            ' "02" at position 4. This works only while the contract fits in two digits.
            glbSQL = glbSQL & " AND SefipMovimento.sqContrato = " & Mid$(CStr(locRegModalidadeFim(itrMovimentoModalidade).cdChave), Len6(CStr(locRegModalidadeFim(itrMovimentoModalidade).cdChave)) - 4, 2)
            ' The last three characters are the company, and Val removes the zero padding: "005"
            ' becomes 5.
            glbSQL = glbSQL & " AND Sefip_historico_competencia_empresa.Cd_empresa = " & Val(Mid$(CStr(locRegModalidadeFim(itrMovimentoModalidade).cdChave), Len6(CStr(locRegModalidadeFim(itrMovimentoModalidade).cdChave)) - 2, 3))

            ' The UPDATE runs through supCreateRecordset. If it reports a failure, the transaction
            ' is rolled back and the remaining entries are not sent.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardDirectOnlyDenyAll, glbPlataforma) Then
                supRollback()
                GoTo SAI
            End If
        Next
        ' The commit is reached only when every UPDATE succeeded. The rollback path jumps past it
        ' to SAI.
        supCommitTrans()
SAI:
        ' For example, company 7 gives glbPathDatabase & "\0007".
        locnmDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)

        Screen6.MousePointer = 11

        ' File generation is done by the GFIP generation form's controller. It receives the
        ' folder, the masked competence text and the checkbox value.
        Call RotinasMForms.frmGeracaoGfip.Controlador.GravaArquivosSEFIP(locnmDir, mskdtCompetencia.Text, chkCompetencia13.Value)

        Screen6.MousePointer = 0

        ' The reference to that form is released once the files are written.
        RotinasMForms.frmGeracaoGfip = Nothing

        supSMsgBox("Processo de geração da SEFIP concluída.", 64)
        supLimpaForm(Me.Form)

        Screen6.MousePointer = 0
        Exit Sub

Trata_Erro:
        ' supVerificaErro decides what to do with the error: 1 runs the failing statement again,
        ' and 2 clears the form and restores the cursor.
        Select Case supVerificaErro(Err())
            Case 1
                ' Resume runs the statement that raised the error again.
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = 0
        End Select
    End Sub

    ''' <summary>
    ''' Loads the fields of one layout and record type from SEFIPLayout, ordered by field code, into
    ''' the matching Layout array. Each array is reset to slot 0 and filled from index 1, so the
    ''' fields sit at index 1 to N in cdCampo order.
    ''' </summary>
    Private Sub CarregaLayout(ByVal PcdLayOut As Int16, ByVal PtpRegistro As Int16)
        Dim rstSEFIPLayout As DAORecordset

        glbSQL = "SELECT * FROM SEFIPLayout WHERE cdLayout =" & PcdLayOut
        glbSQL = glbSQL & " AND tpRegistro = " & PtpRegistro
        glbSQL = glbSQL & " ORDER BY cdCampo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstSEFIPLayout) Then
            Exit Sub
        End If

        ' Only record types 0, 10, 20 and 30 have an array. Any other type reads nothing, and the
        ' recordset is just closed.
        Select Case PtpRegistro
            Case 0
                ' Resetting the array first means a second call for the same record type replaces
                ' the earlier fields instead of appending to them.
                Redim6(Layout00, 0, 0)
                While Not rstSEFIPLayout.EOF
                    ' The array grows one slot per row, and the new last element (UBound6) is
                    ' filled from the current row.
                    RedimPreserve6(Layout00, 0, UBound6(Layout00, 1) + 1)
                    Layout00(UBound6(Layout00, 1)).cdLayout = rstSEFIPLayout("cdLayout").Value
                    Layout00(UBound6(Layout00, 1)).tpRegistro = rstSEFIPLayout("tpRegistro").Value
                    Layout00(UBound6(Layout00, 1)).cdCampo = rstSEFIPLayout("cdCampo").Value
                    Layout00(UBound6(Layout00, 1)).dsCampo.Value = rstSEFIPLayout("dsCampo").Value
                    Layout00(UBound6(Layout00, 1)).PosIni = rstSEFIPLayout("PosIni").Value
                    Layout00(UBound6(Layout00, 1)).PosFim = rstSEFIPLayout("PosFim").Value
                    Layout00(UBound6(Layout00, 1)).Tamanho = rstSEFIPLayout("Tamanho").Value
                    Layout00(UBound6(Layout00, 1)).Tipo.Value = rstSEFIPLayout("Tipo").Value
                    Layout00(UBound6(Layout00, 1)).cdRegra = rstSEFIPLayout("cdRegra").Value
                    rstSEFIPLayout.MoveNext()
                End While
            Case 10
                Redim6(Layout10, 0, 0)
                While Not rstSEFIPLayout.EOF
                    RedimPreserve6(Layout10, 0, UBound6(Layout10, 1) + 1)
                    Layout10(UBound6(Layout10, 1)).cdLayout = rstSEFIPLayout("cdLayout").Value
                    Layout10(UBound6(Layout10, 1)).tpRegistro = rstSEFIPLayout("tpRegistro").Value
                    Layout10(UBound6(Layout10, 1)).cdCampo = rstSEFIPLayout("cdCampo").Value
                    Layout10(UBound6(Layout10, 1)).dsCampo.Value = rstSEFIPLayout("dsCampo").Value
                    Layout10(UBound6(Layout10, 1)).PosIni = rstSEFIPLayout("PosIni").Value
                    Layout10(UBound6(Layout10, 1)).PosFim = rstSEFIPLayout("PosFim").Value
                    Layout10(UBound6(Layout10, 1)).Tamanho = rstSEFIPLayout("Tamanho").Value
                    Layout10(UBound6(Layout10, 1)).Tipo.Value = rstSEFIPLayout("Tipo").Value
                    Layout10(UBound6(Layout10, 1)).cdRegra = rstSEFIPLayout("cdRegra").Value
                    rstSEFIPLayout.MoveNext()
                End While
            Case 20
                Redim6(Layout20, 0, 0)
                While Not rstSEFIPLayout.EOF
                    RedimPreserve6(Layout20, 0, UBound6(Layout20, 1) + 1)
                    Layout20(UBound6(Layout20, 1)).cdLayout = rstSEFIPLayout("cdLayout").Value
                    Layout20(UBound6(Layout20, 1)).tpRegistro = rstSEFIPLayout("tpRegistro").Value
                    Layout20(UBound6(Layout20, 1)).cdCampo = rstSEFIPLayout("cdCampo").Value
                    Layout20(UBound6(Layout20, 1)).dsCampo.Value = rstSEFIPLayout("dsCampo").Value
                    Layout20(UBound6(Layout20, 1)).PosIni = rstSEFIPLayout("PosIni").Value
                    Layout20(UBound6(Layout20, 1)).PosFim = rstSEFIPLayout("PosFim").Value
                    Layout20(UBound6(Layout20, 1)).Tamanho = rstSEFIPLayout("Tamanho").Value
                    Layout20(UBound6(Layout20, 1)).Tipo.Value = rstSEFIPLayout("Tipo").Value
                    Layout20(UBound6(Layout20, 1)).cdRegra = rstSEFIPLayout("cdRegra").Value
                    rstSEFIPLayout.MoveNext()
                End While
            Case 30
                Redim6(Layout30, 0, 0)
                While Not rstSEFIPLayout.EOF
                    RedimPreserve6(Layout30, 0, UBound6(Layout30, 1) + 1)
                    Layout30(UBound6(Layout30, 1)).cdLayout = rstSEFIPLayout("cdLayout").Value
                    Layout30(UBound6(Layout30, 1)).tpRegistro = rstSEFIPLayout("tpRegistro").Value
                    Layout30(UBound6(Layout30, 1)).cdCampo = rstSEFIPLayout("cdCampo").Value
                    Layout30(UBound6(Layout30, 1)).dsCampo.Value = rstSEFIPLayout("dsCampo").Value
                    Layout30(UBound6(Layout30, 1)).PosIni = rstSEFIPLayout("PosIni").Value
                    Layout30(UBound6(Layout30, 1)).PosFim = rstSEFIPLayout("PosFim").Value
                    Layout30(UBound6(Layout30, 1)).Tamanho = rstSEFIPLayout("Tamanho").Value
                    Layout30(UBound6(Layout30, 1)).Tipo.Value = rstSEFIPLayout("Tipo").Value
                    Layout30(UBound6(Layout30, 1)).cdRegra = rstSEFIPLayout("cdRegra").Value
                    rstSEFIPLayout.MoveNext()
                End While
        End Select
        rstSEFIPLayout.Close()
    End Sub

    ''' <summary>
    ''' Prints the FPAS table as report 142, one detail line per row with the code, a blank column
    ''' and the description. The report header gets the company name and the reference month.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rstFPAS As DAORecordset

        Try
            supLimpaForm(Me.Form)

            glbSQL = "Select * from Fpas order by CdFpas"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstFPAS) Then
                GoTo Saida
            ElseIf rstFPAS.EOF Then
                supSMsgBox("Tabela Vazia!", 48)
            Else
                Screen6.MousePointer = 11

                ' The header parameters are passed in "<@...@>" delimiters: the company name and
                ' glbDtRef formatted as "mm/yyyy".
                If supInicializaRelatorio(142, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                    GoTo Saida
                End If

                While Not rstFPAS.EOF

                    ' The print loop ends early when the report is cancelled. supFinalizaRelatorio
                    ' still runs.
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' glbColunas entries 1 to 3 are the report columns that
                    ' supMontaImprimeLinhaDetalhe prints.
                    glbColunas(1).dsTexto = rstFPAS("CdFpas").Value
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = rstFPAS("DsFpas").Value

                    supMontaImprimeLinhaDetalhe()

                    rstFPAS.MoveNext()
                End While

                supFinalizaRelatorio(Nothing)

            End If

Saida:
            rstFPAS.Close()

            Screen6.MousePointer = 0

            supLimpaForm(Me.Form)

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for a new competence. Grava is disabled, the controls are re-enabled and
    ''' cleared, and the competence field is pre-filled with the latest generated competence.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

            Call Limpa_form()

            ' The "mmyyyy" string from funRetornaUltimaCompetenciaGerada goes straight into the
            ' masked field. An empty result leaves the field blank.
            mskdtCompetencia.Text = funRetornaUltimaCompetenciaGerada()

            Me.locRegistroExiste = 0

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form: loads the four layout record types of layout 1, fills the source modality
    ''' combo, sets the first-paint flag and finds the grouping company database.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = 11

            ' Record type 30 must load before Leitura runs, because it reads Layout30(9) for the
            ' name's position and length.
            CarregaLayout(1, 0)
            CarregaLayout(1, 10)
            CarregaLayout(1, 20)
            CarregaLayout(1, 30)

            ' ItemData carries the modality code. These same codes, 0, 1 and 9, are tested in
            ' Leitura, CarregaModalidade and Grava.
            cboModalidadeIni.AddItem("   - Recolhimento ao FGTS e Declaração à Previdência", -1)
            cboModalidadeIni.ItemData(cboModalidadeIni.NewIndex) = 0
            cboModalidadeIni.AddItem("1 - Declaração ao FGTS e a Previdência", -1)
            cboModalidadeIni.ItemData(cboModalidadeIni.NewIndex) = 1
            cboModalidadeIni.AddItem("9 - Confirmação de Informações Anteriores - Recolhimento/Declaração", -1)
            cboModalidadeIni.ItemData(cboModalidadeIni.NewIndex) = 9

            Screen6.MousePointer = 0

            ' The next Form_Paint clears the form once.
            glfidPrimeiraVez = True

            ' Runs last, and sets glfnmBancoEmpresaAgrupadora before any user action builds SQL
            ' with it.
            Call subCarregaEmpresaAgrupadora()

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text after the first "=" in the last ";"-separated part of the company ODBC
    ''' connection string. For "A=x;DATABASE=Payroll" it returns "Payroll".
    ''' </summary>
    Private Function funNmLogicoBanco(ByVal parConnect As String) As String
        Dim Strnmlogico As Object
        Dim strnome As String
        Dim Posicao As Int16
        ' The split is taken from glbDatabaseEmpresaODBC.Connect.
        Strnmlogico = Split6(glbDatabaseEmpresaODBC.Connect, ";", -1, CompareMethod.Text)
        ' Posicao is the first character after the "=" of the last segment. When that segment has
        ' no "=", InStr gives 0, so Posicao is 1 and the whole segment is returned.
        Posicao = (InStr(1, CStr(Strnmlogico(UBound6(Strnmlogico, 1))), "=", CompareMethod.Text)) + 1
        ' The length taken, Len - Posicao + 1, runs to the end of the segment.
        strnome = Mid(CStr(Strnmlogico(UBound6(Strnmlogico, 1))), Posicao, (Len6(Strnmlogico(UBound6(Strnmlogico, 1))) - Posicao) + 1)
        funNmLogicoBanco = strnome
    End Function

    ''' <summary>
    ''' Opens the lookup of competences found in SEFIP_Historico_Competencia, newest first, and
    ''' copies the chosen one into the field as "mm/yyyy".
    ''' </summary>
    Public Sub mskdtCompetencia_ButtonClick()
        Try
            DoEvents6()

            ' supConsultaTabela reads these globals: the connection, title, table, column and
            ' width, and glbRetorno, the column whose value comes back in glbItemSelect.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Competência"
            glbNomeTabela = "SEFIPMovimento"
            glbCampo = "[dtCompetencia]"
            glbNomeColunas = "[Competência]"
            glbTamanhoColunas = "15"
            glbRetorno = "dtCompetencia"

            ' dtCompetencia is built as "01/MM/YYYY" text.
            glbSQL = "SELECT DISTINCT NR_Ano_Competencia,NR_Mes_Competencia,"
            glbSQL = glbSQL & "  cast('01/' "
            ' The month is zero-padded when it has one digit, so month 3 becomes "03" and the text
            ' always has 10 characters.
            glbSQL = glbSQL & "  + Case When len(nr_mes_Competencia) = 1 Then '0' Else '' End "
            glbSQL = glbSQL & "  + cast(NR_Mes_Competencia As VarChar(2)) + '/' "
            glbSQL = glbSQL & "  + cast(NR_Ano_Competencia As VarChar(4)) As VarChar(10)) As dtCompetencia "
            glbSQL = glbSQL & "  FROM SEFIP_Historico_Competencia  "
            glbSQL = glbSQL & " ORDER BY NR_Ano_Competencia desc,NR_Mes_Competencia desc,"
            glbSQL = glbSQL & " cast('01/' "
            glbSQL = glbSQL & " + Case When len(nr_mes_Competencia) = 1 Then '0' Else '' End "
            glbSQL = glbSQL & " + cast(NR_Mes_Competencia As VarChar(2)) + '/' "
            glbSQL = glbSQL & " + cast(NR_Ano_Competencia As VarChar(4)) As VarChar(10)) desc"

            Call supConsultaTabela("", Nothing)

            supVoltaCampo(mskdtCompetencia)

            ' glbItemSelect is empty when nothing was chosen, and the field is left unchanged.
            If glbItemSelect <> "" Then
                mskdtCompetencia.Text = Format6(glbItemSelect, "mm/yyyy", 0, 0)
                glbItemSelect = VB6VariantMethods.Null6
                ' glbItemSelect is set back to Null so a later lookup does not see an old choice.
                ' A TAB keystroke then moves focus on from the field.
                modRotinas.SendKeys("{TAB}", False)
            End If

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the type-30 movement rows of the chosen competence and source modality into
    ''' locRegModalidadeIni, sorted by the name taken from cdRegistro. Each entry gets a sequence
    ''' number and a packed key.
    ''' </summary>
    Private Sub Leitura()
        Dim rstSefipMovimento As DAORecordset
        Dim dblItemData As Double
        'Carrega as Pessoas que contém essa modalidade

        dblItemData = 0
        glbSQL = "SELECT"
        glbSQL = glbSQL & "   SEFIP_HISTORICO_COMPETENCIA_EMPRESA.CD_EMPRESA AS Cdempresa,"
        glbSQL = glbSQL & "   Sefipmovimento.Cdmatricula,"
        glbSQL = glbSQL & "   Sefipmovimento.Sqcontrato,"
        glbSQL = glbSQL & "   Sefipmovimento.Cdmodalidade,"
        ' The name is cut out of the fixed-width cdRegistro text with the start position and
        ' length of field 9 of Layout30.
        glbSQL = glbSQL & "   MID(cdRegistro," & Layout30(9).PosIni & "," & Layout30(9).Tamanho & ") AS nmPessoa "
        glbSQL = glbSQL & " FROM"
        glbSQL = glbSQL & "   " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefipmovimento AS Sefipmovimento "
        glbSQL = glbSQL & "   INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".Dbo.Sefip_historico_competencia AS Sefip_historico_competencia "
        glbSQL = glbSQL & "     ON Sefip_historico_competencia.Pkid = Sefipmovimento.Fk_sefip_historico_competencia "
        glbSQL = glbSQL & "   INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".Dbo.SEFIP_HISTORICO_COMPETENCIA_EMPRESA AS SEFIP_HISTORICO_COMPETENCIA_EMPRESA on"
        glbSQL = glbSQL & "      SEFIP_HISTORICO_COMPETENCIA_EMPRESA.PKID = Sefipmovimento.FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
        glbSQL = glbSQL & " WHERE  Sefipmovimento.Tpregistro = 30 "

        ' Each source code also matches its stored variants: 0 also matches 100, 7 and 107, 1 also
        ' matches 101, 8 and 108, and 9 also matches 109. Grava writes the 100, 101 and 109
        ' variants.
        Select Case cboModalidadeIni.ItemData(cboModalidadeIni.ListIndex)
            Case 0
                glbSQL = glbSQL & " AND SefipMovimento.cdModalidade IN(0,100,7,107) "
            Case 1
                glbSQL = glbSQL & " AND SefipMovimento.cdModalidade IN(1,101,8,108) "
            Case 9
                glbSQL = glbSQL & " AND SefipMovimento.cdModalidade IN(9,109) "
        End Select

        ' The checkbox value 1 matches the stored flag -1, and 0 matches 0, as in
        ' chkCompetencia13_Leave and Grava.
        If Me.chkCompetencia13.Value = 1 Then
            glbSQL = glbSQL & "    AND Sefip_historico_competencia.FL_COMPETENCIA_13  = -1 "
        Else
            glbSQL = glbSQL & "    AND Sefip_historico_competencia.FL_COMPETENCIA_13  = 0 "
        End If

        glbSQL = glbSQL & "    AND Sefip_historico_competencia.NR_ANO_COMPETENCIA = YEAR(" & funSQLAjustaData("01/" & Me.mskdtCompetencia.FormattedText) & ")"
        glbSQL = glbSQL & "    AND Sefip_historico_competencia.NR_MES_COMPETENCIA = MONTH(" & funSQLAjustaData("01/" & Me.mskdtCompetencia.FormattedText) & ")"
        ' The order uses the same substring as the nmPessoa column, so the left list comes out in
        ' name order.
        glbSQL = glbSQL & " ORDER BY MID(SefipMovimento.cdRegistro," & Layout30(9).PosIni & "," & Layout30(9).Tamanho & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstSefipMovimento) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        While Not rstSefipMovimento.EOF
            ' New entries are appended after any already in the array. cboModalidadeIni_Click
            ' resets it to slot 0 before calling this.
            ReDim Preserve locRegModalidadeIni(UBound6(locRegModalidadeIni, 1) + 1)
            locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdModalidade = cboModalidadeIni.ItemData(cboModalidadeIni.ListIndex)
            ' The counter starts at 0 for each call, so ItemData values run 1, 2, 3, ... and are
            ' unique within one load.
            dblItemData = dblItemData + 1
            locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdItemData = dblItemData
            ' Packs the key as registration × 100000 + contract × 1000 + company. The company's
            ' three-digit text is added as a number. Registration 123, contract 2 and company 5
            ' give 12300000 + 2000 + 5 = 12302005, which Grava splits back apart.
            locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).cdChave = rstSefipMovimento("cdMatricula").Value * 100000 + rstSefipMovimento("sqContrato").Value * 1000 + Format6(rstSefipMovimento("cdEmpresa").Value, "000", 0, 0)
            locRegModalidadeIni(UBound6(locRegModalidadeIni, 1)).nmPessoa = rstSefipMovimento("nmPessoa").Value

            'Lê o próximo
            rstSefipMovimento.MoveNext()
        End While

        rstSefipMovimento.Close()
    End Sub

    ''' <summary>
    ''' Brings the form back to its starting state: the competence, 13th-salary and source controls
    ''' are enabled and emptied, both lists are cleared, Grava is disabled and focus goes to the
    ''' competence field.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            Me.mskdtCompetencia.Enabled = True
            Me.chkCompetencia13.Enabled = True
            Me.chkCompetencia13.Value = 0
            lstModalidadeFim.Clear()
            lstModalidadeini.Clear()
            Me.cboModalidadeIni.Enabled = True
            Label2.Enabled = True
            ' ListIndex -1 means no line is selected, so the move buttons ask for a target again.
            cboModalidadeIni.ListIndex = -1
            cboModalidadeFim.ListIndex = -1
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            locGeraTomador = False
            supVoltaCampo(mskdtCompetencia)

            Exit Sub
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The form interface is handed to the SUControlador base class.
    ''' </summary>
    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

    ' <GENERATED-BY-CONTROL-CODEGEN>
#Region "Controles do Form"

    ''' <summary>
    ''' The form's controls, accessed through SUControls interfaces and declared WithEvents so that
    ''' this controller receives their events.
    ''' </summary>
    Public WithEvents cboModalidadeFim As SUControls.ISUComboBox
    Public WithEvents cboModalidadeIni As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lstModalidadeFim As SUControls.ISUListBox
    Public WithEvents lstModalidadeini As SUControls.ISUListBox
    Public WithEvents chkCompetencia13 As SUControls.ISUCheckBox
    Public WithEvents Label2 As SUControls.ISULabel
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents cmdEspecificoFim As SUControls.ISUCommandButton
    Public WithEvents cmdEspecificoIni As SUControls.ISUCommandButton
    Public WithEvents cmdtodosFim As SUControls.ISUCommandButton
    Public WithEvents cmdTodosIni As SUControls.ISUCommandButton

#End Region
    ' </GENERATED-BY-CONTROL-CODEGEN>

End Class
