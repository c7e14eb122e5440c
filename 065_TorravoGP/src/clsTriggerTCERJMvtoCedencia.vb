' Adds a "Órgão do TCE" field to a host form and keeps it in step with the
' LANVILIX_HISTORICOCEDENCIA table, working through the ITriggerTCE calls the host makes. Init has
' to run first, because it creates the frame, the mask field and the in-memory container that
' every other method uses. Ler loads the stored órgão for one matrícula, contrato and start date,
' and appends that record to the container. Critica keeps the container's records matched to the
' host grid's rows as rows are added, deleted, changed or shown. Gravar then writes the whole
' container back to the table.
Imports VBLibrary
Imports SULibrary

Public Class clsTriggerTCERJMvtoCedencia
        Implements ITriggerTCE
    ''' <summary>
    ''' HeightCamposTCE hands this value to the host unchanged.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400
    Private WithEvents FORM_ME As VB6Form
    Private WithEvents fraEntidade As VB6Frame
    Private WithEvents fraInfoTCERJ As VB6Frame
    Private WithEvents mskOrgaoLANVILIX As SUControls.SUMask
    ''' <summary>
    ''' Holds one record per grid row, and Critica finds each record by comparing its "row" field as
    ''' a string. The container is created afresh in Init, so records from any earlier Init are
    ''' dropped.
    ''' </summary>
    Private locContainer As clsContainer

    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento


    End Sub

    Private Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs() As String)

    End Sub

    Private Sub fraInfoTCESJ_Click()

    End Sub

    ''' <summary>
    ''' supCampoPreenchido is called only when supValidaCampo returns True for the field being left.
    ''' </summary>
    Private Sub mskOrgaoLANVILIX_Leave() Handles mskOrgaoLANVILIX.Leave
        If supValidaCampo(mskOrgaoLANVILIX) Then
            supCampoPreenchido(mskOrgaoLANVILIX)
        End If
    End Sub

    ''' <summary>
    ''' The host form must already contain controls named "fraEntidade" and "cmdOK", because both
    ''' are looked up by name here. The new frame is placed inside fraEntidade.
    ''' </summary>
    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        fraEntidade = parForm.Controls6("fraEntidade")
        fraInfoTCERJ = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCERJ", fraEntidade)
        With fraInfoTCERJ
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = 1500
            .Left = 6030
            .Width = 3000
            .Height = 1005
            ' Setting TabIndex one below cmdOK puts the new frame just before the OK button in the
            ' tab order.
            .TabIndex = parForm.Controls6("cmdOK").TabIndex - 1
        End With

        ' The six-character mask and MaxLength of 6 agree, so the field accepts at most six digits
        ' and shows them right-aligned.
        mskOrgaoLANVILIX = parForm.Controls6.Add("suMask.ocxMask", "mskOrgaoLANVILIX", fraInfoTCERJ)
        With mskOrgaoLANVILIX
            .Visible = True
            .Enabled = True
            .Caption = "Órgão do TCE:"
            .Top = 270
            .Left = 255
            .Width = 2595
            .Height = 285
            .Alignment = SUControls.SUMaskAlignment.suRight
            .DataType = SUControls.SUMaskDataType.suNumeric
            .Mask = "######"
            .MaxLength = 6
        End With

        ' The field list must match the names used by Ler, Critica and Gravar, since all of them
        ' read and write these fields by name.
        locContainer = New clsContainer()

        locContainer.AddField("cd_Matricula", enuContainerDataType.suInteger)
        locContainer.AddField("sq_Contrato", enuContainerDataType.suInteger)
        locContainer.AddField("dt_Inicio", enuContainerDataType.suInteger)
        locContainer.AddField("row", enuContainerDataType.suInteger)
        locContainer.AddField("cd_Orgao", enuContainerDataType.suInteger)
    End Sub
    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function
    ''' <summary>
    ''' Val turns the matrícula and contrato into numbers, giving 0 for text that does not start
    ''' with a digit. The start date is formatted month-first between # signs, so a start date of 5
    ''' March 2021 becomes #03/05/2021#.
    ''' </summary>
    Private Sub Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        glbSQL = "SELECT LANVILIX_HISTORICOCEDENCIA.*  "
        glbSQL &= " FROM LANVILIX_HISTORICOCEDENCIA  "
        glbSQL &= " WHERE cd_Matricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sq_Contrato = " & Val(parParametros.FieldByName("sqContrato").Value)
        glbSQL &= " and dt_Inicio = #" & VB6Methods.Format6(parParametros.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

        ' When the query fails, only the mouse pointer is reset, and both the field and the
        ' container are left as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suSnapShot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' The field is cleared first, so a movement with no stored row shows an empty field.
        clsTriggerTCE_LimparForm()

        If Not glbSnapShot.EOF Then
            ' Only the first matching record is read.
            mskOrgaoLANVILIX.Text = glbSnapShot("cd_Orgao").Value
        End If

        glbSnapShot.Close()

        ' A new record is appended on every call, never replaced. It holds the keys and whatever
        ' the field now shows, which is an empty string when nothing was found.
        Me.locContainer.Insert()
        Me.locContainer.FieldByName("cd_Matricula").AsString = parParametros.FieldByName("cdMatricula").AsString
        Me.locContainer.FieldByName("sq_Contrato").AsString = parParametros.FieldByName("sqContrato").AsString
        Me.locContainer.FieldByName("dt_Inicio").AsString = parParametros.FieldByName("dtInicio").AsString
        Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
        Me.locContainer.FieldByName("cd_Orgao").AsString = mskOrgaoLANVILIX.Text
    End Sub
    ''' <summary>
    ''' Dispatches on the "Operação" field and returns True in every case. Operation names that are
    ''' not listed do nothing.
    ''' </summary>
    Private Function Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Dim locY As Short
        Dim locAchou As Boolean

        With parParametros
            Select Case parParametros.FieldByName("Operação").AsString
                Case "Limpa Container"
                    Me.locContainer.DeleteAll()

                Case "Ler"
                    ' Cleared first, so a grid row with no matching record shows an empty órgão.
                    mskOrgaoLANVILIX.Text = ""

                    If Me.locContainer.Count > 0 Then
                        Me.locContainer.MoveFirst()

                        Do While Not Me.locContainer.EOF
                            If Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                                mskOrgaoLANVILIX.Text = Me.locContainer.FieldByName("cd_Orgao").AsString
                                Exit Do
                            End If
                            Me.locContainer.MoveNext()
                        Loop
                    End If

                Case "Incluir"
                    ' New rows start with an empty órgão, which Gravar skips until an "Alterar"
                    ' fills it in.
                    Me.locContainer.Insert()
                    Me.locContainer.FieldByName("cd_Matricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                    Me.locContainer.FieldByName("sq_Contrato").AsString = parParametros.FieldByName("sqContrato").AsString
                    Me.locContainer.FieldByName("dt_Inicio").AsString = parParametros.FieldByName("dtInicio").AsString
                    Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                    Me.locContainer.FieldByName("cd_Orgao").AsString = ""

                Case "Excluir"
                    ' Deletes the first record whose row matches, then numbers the remaining
                    ' records 1 to n in container order so they follow the grid after removal. For
                    ' example, rows 1, 2 and 3 with row 2 deleted leave the old rows 1 and 3
                    ' numbered as 1 and 2.
                    If Me.locContainer.Count > 0 Then
                        Me.locContainer.MoveFirst()

                        Do While Not Me.locContainer.EOF
                            If Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                                Me.locContainer.Delete()
                                Exit Do
                            End If
                            Me.locContainer.MoveNext()
                        Loop

                        Me.locContainer.MoveFirst()
                        locY = 0

                        Do While Not Me.locContainer.EOF
                            locY += 1
                            Me.locContainer.FieldByName("row").AsString = locY
                            Me.locContainer.MoveNext()
                        Loop

                        Me.locContainer.MoveFirst()
                    End If

                Case "Alterar"
                    ' A matching record takes the start date from the parameters and the órgão
                    ' from the field. If no record matches, or the container is empty, a new
                    ' record is appended with an empty órgão instead of the field's value.
                    If Me.locContainer.Count > 0 Then
                        Me.locContainer.MoveFirst()
                        locAchou = False

                        Do While Not Me.locContainer.EOF
                            If Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                                locAchou = True
                                Me.locContainer.FieldByName("dt_Inicio").AsString = parParametros.FieldByName("dtInicio").AsString
                                Me.locContainer.FieldByName("cd_Orgao").AsString = mskOrgaoLANVILIX.Text
                                Exit Do
                            End If
                            Me.locContainer.MoveNext()
                        Loop

                        If Not locAchou Then
                            Me.locContainer.Insert()
                            Me.locContainer.FieldByName("cd_Matricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                            Me.locContainer.FieldByName("sq_Contrato").AsString = parParametros.FieldByName("sqContrato").AsString
                            Me.locContainer.FieldByName("dt_Inicio").AsString = parParametros.FieldByName("dtInicio").AsString
                            Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                            Me.locContainer.FieldByName("cd_Orgao").AsString = ""
                        End If
                    Else
                        Me.locContainer.Insert()
                        Me.locContainer.FieldByName("cd_Matricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                        Me.locContainer.FieldByName("sq_Contrato").AsString = parParametros.FieldByName("sqContrato").AsString
                        Me.locContainer.FieldByName("dt_Inicio").AsString = parParametros.FieldByName("dtInicio").AsString
                        Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                        Me.locContainer.FieldByName("cd_Orgao").AsString = ""
                    End If
            End Select
        End With

        Return True
    End Function

    ''' <summary>
    ''' Deletes every table row for the matrícula and contrato, whatever its start date, and then
    ''' inserts one row per container record. parIncluir is not read. If the delete fails, Exit
    ''' Function returns False; with an empty container the delete alone is done and True is
    ''' returned.
    ''' </summary>
    Private Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim locOK As Boolean = True

        On Error GoTo TrataErro

        glbSQL = "Delete FROM LANVILIX_HISTORICOCEDENCIA"
        glbSQL &= " WHERE cd_Matricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sq_Contrato = " & Val(parParametros.FieldByName("sqContrato").Value)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suExecuteSQL, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If Me.locContainer.Count <= 0 Then
            Return locOK
        End If

        Me.locContainer.MoveFirst()

        Do Until Me.locContainer.EOF

            ' Records with an empty start date or empty órgão are not written, for example rows
            ' added by "Incluir" and never changed. VB's And evaluates both sides.
            If Me.locContainer.FieldByName("dt_Inicio").AsString <> "" _
            And Me.locContainer.FieldByName("cd_Orgao").Value <> "" Then
                glbSQL = "INSERT INTO LANVILIX_HISTORICOCEDENCIA ("
                glbSQL &= "cd_Matricula  "
                glbSQL &= ",sq_Contrato  "
                glbSQL &= ",dt_Inicio"
                glbSQL &= ",cd_Orgao  "
                glbSQL &= ") VALUES ("
                glbSQL &= Val(Me.locContainer.FieldByName("cd_Matricula").Value)
                glbSQL &= ", " & Val(Me.locContainer.FieldByName("sq_Contrato").Value)
                glbSQL &= ", #" & VB6Methods.Format6(Me.locContainer.FieldByName("dt_Inicio").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL &= ", " & Val(Me.locContainer.FieldByName("cd_Orgao").Value)


                glbSQL &= "  ) "

                ' A failed insert returns False. The earlier delete and any rows already inserted
                ' stay in the table.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suExecuteSQL, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If

            Me.locContainer.MoveNext()
        Loop

        Return locOK


' Runtime errors anywhere after On Error also end up here and return False.
TrataErro:

        Return False

    End Function

    ''' <summary>
    ''' Removes every table row for the matrícula and contrato, without regard to start date, and
    ''' leaves the in-memory container as it is.
    ''' </summary>
    Private Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim locOK As Boolean = True

        On Error GoTo TrataErro

        glbSQL = "DELETE FROM LANVILIX_HISTORICOCEDENCIA "
        glbSQL &= " WHERE cd_Matricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sq_Contrato = " & Val(parParametros.FieldByName("sqContrato").Value)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suExecuteSQL, glbPlataforma) Then
            GoTo TrataErro
        End If

        Return locOK

TrataErro:

        Return False

    End Function

    ''' <summary>
    ''' Only the screen field is cleared, so the container's records are kept.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        mskOrgaoLANVILIX.Text = ""
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Dim locOK As Boolean = False

        ' Val of an empty field, "0" or "000000" is 0, so each of these is rejected and focus goes
        ' back to the field.
        If Val(mskOrgaoLANVILIX.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskOrgaoLANVILIX)
        Else
            locOK = True
        End If

        Return locOK
    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
