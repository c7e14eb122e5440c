' Adds a TCE information frame with two five-digit numeric fields (entity and municipality) to a
' host form, and keeps their values per numbered row in an in-memory container until they are
' written to table TCSPHistoricoCedenciaAUDESP. Init must run first, because it builds the
' controls and defines the container fields that every other member uses. Ler loads the stored
' codes for one matrícula, contract and start date and appends a container entry. Critica keeps
' the container in step with row operations named by the "Operação" parameter. Gravar replaces the
' contract's stored rows with the container's entries, and Excluir deletes them.
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary
Imports System.Data.SqlClient
Imports GP.Toast
Imports GP.Dominio


Public Class clsTriggerTCESPMvtoCedencia
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE so the host can reserve room for these fields.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400
    Private WithEvents FORM_ME As VB6Form
    Private WithEvents fraEntidade As VB6Frame
    Private WithEvents fraInfoTCESP As VB6Frame
    Private WithEvents mskEntidadeTCSP As SUControls.SUMask
    Private WithEvents mskMunicipioTCSP As SUControls.SUMask
    ''' <summary>
    ''' Holds one entry per row, matched by its "row" value, with the codes typed for that row; it
    ''' is Nothing until Init creates it.
    ''' </summary>
    Dim locContainer As clsContainer

    ''' <summary>
    ''' Left empty, so events raised through the interface have no effect here.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Private Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)


    End Sub

    ''' <summary>
    ''' The field is passed to supCampoPreenchido only when supValidaCampo accepts it; the
    ''' municipality handler below follows the same rule.
    ''' </summary>
    Private Sub mskEntidadeTCSP_Leave() Handles mskEntidadeTCSP.Leave

        If supValidaCampo(mskEntidadeTCSP) Then
            supCampoPreenchido(mskEntidadeTCSP)
        End If

    End Sub

    Private Sub mskMunicipioTCSP_Leave() Handles mskMunicipioTCSP.Leave

        If supValidaCampo(mskMunicipioTCSP) Then
            supCampoPreenchido(mskMunicipioTCSP)
        End If

    End Sub


#Region "Implementação de Interface"

    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        fraEntidade = parForm.Controls6.Item("fraEntidade")

        ' The new frame is placed inside the host's fraEntidade, so the host form must already
        ' contain a control with that name and one named cmdOK.
        fraInfoTCESP = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCESP", fraEntidade)
        With fraInfoTCESP
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = 1500
            .Left = 6030
            .Width = 3000
            .Height = 1005
            ' Taking one less than cmdOK's TabIndex puts the frame just before the OK button in
            ' tab order.
            .TabIndex = parForm.Controls6.Item("cmdOK").TabIndex - 1

        End With

        ' The mask "#####" and MaxLength 5 limit the entry to five digits, so a code can be at
        ' most 99999.
        mskEntidadeTCSP = parForm.Controls6.Add("suMask.ocxMask", "mskEntidadeTCSP", fraInfoTCESP)
        With mskEntidadeTCSP
            .Enabled = True
            .Caption = "Entidade do TCE:"
            .Top = 270
            .Left = 255
            .Width = 2595
            .Height = 285
            .Alignment = SUControls.SUMaskAlignment.vbRightJustify
            .DataType = SUControls.SUMaskDataType.vbLong
            .Mask = "#####"
            .Visible = True
            .MaxLength = 5
        End With

        mskMunicipioTCSP = parForm.Controls6.Add("suMask.ocxMask", "mskMunicipioTCSP", fraInfoTCESP)
        With mskMunicipioTCSP
            .Visible = True
            .Enabled = True
            .Caption = "Município do TCE:"
            .Top = 630
            .Left = 150
            .Width = 2715
            .Height = 285
            .Alignment = SUControls.SUMaskAlignment.vbRightJustify
            .DataType = SUControls.SUMaskDataType.vbLong
            .Mask = "#####"
            .MaxLength = 5
        End With

        ' Field names here must match those read in Ler, Critica and Gravar; FieldByName looks
        ' them up by string.
        locContainer = New clsContainer
        locContainer.AddField("cdMatricula", enuContainerDataType.vbLong)
        locContainer.AddField("sqContrato", enuContainerDataType.vbLong)
        locContainer.AddField("dtInicio", enuContainerDataType.vbLong)
        locContainer.AddField("row", enuContainerDataType.vbLong)
        locContainer.AddField("cdEntidade", enuContainerDataType.vbLong)
        locContainer.AddField("cdMunicipio", enuContainerDataType.vbLong)

    End Sub

    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

        ' Val turns the key values into numbers, so non-numeric text becomes 0; the start date is
        ' formatted month first between # delimiters for the date comparison.
        glbSQL = "SELECT TCSPHistoricoCedenciaAUDESP.*  " & vbCrLf
        glbSQL &= " FROM TCSPHistoricoCedenciaAUDESP  " & vbCrLf
        glbSQL &= " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value) & vbCrLf
        glbSQL &= " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value) & vbCrLf
        glbSQL &= " and dtInicio = #" & Format6(parParametros.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "# " & vbCrLf

        ' On failure the mouse pointer is reset and nothing else happens: the fields keep their
        ' old text and no container entry is added.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        ' Clearing first means a contract with no stored record shows blank fields instead of the
        ' previous row's codes.
        clsTriggerTCE_LimparForm()
        ' Only the first returned record is shown.
        If Not glbSnapShot.EOF Then
            mskEntidadeTCSP.Text = glbSnapShot("cdEntidade").Value
            mskMunicipioTCSP.Text = glbSnapShot("cdMunicipio").Value
        End If
        glbSnapShot.Close()

        ' An entry is appended on every call, even when no record was found, in which case both
        ' codes are stored empty.
        locContainer.Insert()
        locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
        locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
        locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
        locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
        locContainer.FieldByName("cdEntidade").AsString = mskEntidadeTCSP.Text
        locContainer.FieldByName("cdMunicipio").AsString = mskMunicipioTCSP.Text
    End Sub

    Private Function Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica

        Dim iIntervalo As Short
        Dim locLinhaFoiEditada As Boolean

        ' An unknown operation changes nothing, and the function returns True in every case.
        Select Case parParametros.FieldByName("Operação").AsString

            Case "Limpa Container"
                locContainer.DeleteAll()

            ' The fields are blanked first and then filled from the first entry whose row matches;
            ' if no entry matches they stay blank.
            Case "Ler"
                mskEntidadeTCSP.Text = ""
                mskMunicipioTCSP.Text = ""
                If locContainer.Count > 0 Then
                    locContainer.MoveFirst()
                    While Not locContainer.EOF
                        If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            mskEntidadeTCSP.Text = locContainer.FieldByName("cdEntidade").AsString
                            mskMunicipioTCSP.Text = locContainer.FieldByName("cdMunicipio").AsString
                            Exit While
                        End If
                        locContainer.MoveNext()
                    End While
                End If

            ' A new row starts with empty codes, so Gravar skips it until an entity is entered
            ' through "Alterar".
            Case "Incluir"
                locContainer.Insert()
                locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                locContainer.FieldByName("cdEntidade").AsString = ""
                locContainer.FieldByName("cdMunicipio").AsString = ""

            ' Only the first entry with the matching row is removed.
            Case "Excluir"
                If locContainer.Count > 0 Then
                    locContainer.MoveFirst()
                    While Not locContainer.EOF
                        If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            locContainer.Delete()
                            Exit While
                        End If
                        locContainer.MoveNext()
                    End While

                    ' Renumbering keeps the rows consecutive in container order. For example,
                    ' deleting row 2 from rows 1, 2, 3 leaves 1 and 3, which become 1 and 2, so
                    ' they still line up with the host's row numbers.
                    locContainer.MoveFirst()
                    iIntervalo = 0
                    While Not locContainer.EOF
                        iIntervalo += 1
                        locContainer.FieldByName("row").AsString = iIntervalo
                        locContainer.MoveNext()
                    End While
                    locContainer.MoveFirst()
                End If

            ' The matching entry takes the typed codes and the current start date; its matrícula
            ' and contract are left unchanged.
            Case "Alterar"
                If locContainer.Count > 0 Then
                    locContainer.MoveFirst()
                    locLinhaFoiEditada = False
                    While Not locContainer.EOF
                        If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            locLinhaFoiEditada = True
                            locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                            locContainer.FieldByName("cdEntidade").AsString = mskEntidadeTCSP.Text
                            locContainer.FieldByName("cdMunicipio").AsString = mskMunicipioTCSP.Text
                            Exit While
                        End If
                        locContainer.MoveNext()
                    End While
                    ' When no entry matches, a new one is added with empty codes, so the text
                    ' typed in the fields is not stored for that row.
                    If Not locLinhaFoiEditada Then

                        locContainer.Insert()
                        locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                        locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                        locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                        locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                        locContainer.FieldByName("cdEntidade").AsString = ""
                        locContainer.FieldByName("cdMunicipio").AsString = ""

                    End If

                Else
                    locContainer.Insert()
                    locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                    locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                    locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                    locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                    locContainer.FieldByName("cdEntidade").AsString = ""
                    locContainer.FieldByName("cdMunicipio").AsString = ""
                End If

        End Select

        Return True
    End Function

    Private Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        ' The result stays True unless a runtime error or a failed SQL call jumps to PROBLEMA.
        Gravar = True
        On Error GoTo PROBLEMA

        ' Every stored row for the matrícula and contract is deleted, whatever its start date, so
        ' after the loop the table mirrors the container. If an insert fails, the rows deleted or
        ' inserted before it stay as they are, and the function returns False.
        glbSQL = "Delete FROM TCSPHistoricoCedenciaAUDESP"
        glbSQL &= " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            Screen6.MousePointer = 0
            GoTo PROBLEMA
        End If

        ' An empty container leaves the contract with no stored rows, and the function still
        ' returns True.
        If locContainer.Count <= 0 Then Exit Function
        locContainer.MoveFirst()
        While Not locContainer.EOF

            ' Entries with no start date or no entity are skipped. An empty municipality is still
            ' inserted, and Val turns it into 0.
            If (locContainer.FieldByName("dtInicio").AsString <> "") And (locContainer.FieldByName("cdEntidade").Value <> "") Then

                glbSQL = "INSERT INTO TCSPHistoricoCedenciaAUDESP ("
                glbSQL &= "cdMatricula  "
                glbSQL &= ",sqContrato  "
                glbSQL &= ",dtInicio"
                glbSQL &= ",cdEntidade  "
                glbSQL &= ",cdMunicipio  "
                glbSQL &= ") VALUES ("
                glbSQL &= Val(locContainer.FieldByName("cdMatricula").Value)
                glbSQL &= ", " & Val(locContainer.FieldByName("sqContrato").Value)
                glbSQL &= ", #" & Format6(locContainer.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL &= ", " & Val(locContainer.FieldByName("cdEntidade").Value)
                glbSQL &= ", " & Val(locContainer.FieldByName("cdMunicipio").Value)
                glbSQL &= "  ) "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    GoTo PROBLEMA

                End If
            End If
            locContainer.MoveNext()
        End While

        Exit Function

PROBLEMA:
        Gravar = False


    End Function

    ''' <summary>
    ''' Removes all stored rows for the matrícula and contract, whatever their start dates; the
    ''' container itself is not touched.
    ''' </summary>
    Private Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Excluir = True
        On Error GoTo PROBLEMA

        glbSQL = "DELETE FROM TCSPHistoricoCedenciaAUDESP "
        glbSQL &= " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            GoTo PROBLEMA
        End If

        Exit Function

PROBLEMA:
        Excluir = False


    End Function

    ''' <summary>
    ''' Called by Ler before loading so that fields from a previous read do not carry over.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        mskEntidadeTCSP.Text = ""
        mskMunicipioTCSP.Text = ""
    End Sub
#End Region

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

        ValidarCampos = False
        ' Val maps both empty text and zeros such as "00000" to 0, so either counts as missing.
        ' "00012" gives 12 and passes.
        If Val(mskEntidadeTCSP.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            ' Only the first failing field gets the message and focus; the municipality is checked
            ' only after the entity passes.
            supVoltaCampo(mskEntidadeTCSP)
            Exit Function
        End If

        If Val(mskMunicipioTCSP.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskMunicipioTCSP)
            Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' Row insertion and deletion are always allowed, with no check of the grid.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    ''' <summary>
    ''' No extra check is made before a deletion; it always passes.
    ''' </summary>
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    ''' <summary>
    ''' Always reports success without reading the intervals.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Always returns 0, whatever is on the screen.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
