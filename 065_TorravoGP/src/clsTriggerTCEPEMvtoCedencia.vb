' Adds a management-unit field to the host form and keeps one unit code per grid row, then stores
' those codes per employee and contract. Init must run first, because it creates the frame, the
' mask and locContainer that every other member uses. Ler loads one stored code and appends an
' entry, and Critica mirrors the host's grid actions into the container by matching the "row"
' field. Gravar deletes every stored row for the employee and contract and then inserts one row
' per complete entry. Excluir only deletes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Imports SULibrary
Imports SULibrary.clsContainer
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports VBLibrary

''' <summary>
''' This class keeps one entry in locContainer per secondment row of the grid, linked by the
''' "row" field. It writes those entries to SOLLERIO_HistoricoCedencia when the host form saves.
''' </summary>
Public Class clsTriggerTCEPEMvtoCedencia
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE as this trigger's field height.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400


    Private WithEvents FORM_ME As VB6Form
    ''' <summary>
    ''' fraUnidadeGestora is the host's existing "fraEntidade" frame, while fraInfoTCE and
    ''' mskUnidadeGestora are created in Init; WithEvents lets the mask's Leave event be handled
    ''' below.
    ''' </summary>
    Private WithEvents fraUnidadeGestora As VB6Frame
    Private WithEvents fraInfoTCE As VB6Frame
    Private WithEvents mskUnidadeGestora As SUMask

    ''' <summary>
    ''' Its cursor is shared by Ler, Critica and Gravar, so each scan calls MoveFirst before
    ''' looping.
    ''' </summary>
    Private locContainer As clsContainer

    Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento


    End Sub

    Private Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs() As String)


    End Sub

    Private Sub mskUnidadeGestora_Leave() Handles mskUnidadeGestora.Leave
        ' Runs the shared field validation whenever focus leaves the unit mask.
        supValidaCampo(mskUnidadeGestora)
    End Sub

    Private Sub ITriggerTCE_Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        fraUnidadeGestora = CType(parForm.Controls6("fraEntidade"), VB6Frame)
        ' The third argument makes fraUnidadeGestora the container, so Top and Left below are
        ' measured inside that frame, not the form.
        fraInfoTCE = CType(parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCE", fraUnidadeGestora), VB6Frame)
        With fraInfoTCE
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = 1500
            .Left = 6030
            .Width = 3000
            .Height = 900
            ' One less than cmdOK so this frame's tab stop comes just before the OK button.
            .TabIndex = parForm.Controls6("cmdOK").TabIndex - 1
        End With
        mskUnidadeGestora = CType(parForm.Controls6.Add("suMask.ocxMask", "mskUnidadeGestora", fraInfoTCE), SUMask)
        With mskUnidadeGestora
            .Visible = True
            .Enabled = True
            .Caption = "Unidade Gestora:"
            .Top = 270
            .Left = 255
            .Width = 2595
            .Height = 285
            .Alignment = SUMaskAlignment.suMaskAlignmentLeft
            .DataType = SUMaskDataType.suMaskDataTypeNumeric
            ' Six digit positions, matching MaxLength, so codes run from 0 to 999999.
            .Mask = "######"
            .MaxLength = 6
            .TabIndex = 9
        End With

        'LOCCONTAINER = DEFININDO OS CAMPOS DA TABELA DE APOIO
        locContainer = New clsContainer
        ' All five fields are declared numeric, including dtInicio, yet every write below goes
        ' through AsString text.
        locContainer.AddField("cdMatricula", enuContainerDataType.suContainerDataTypeNumerico)
        locContainer.AddField("sqContrato", enuContainerDataType.suContainerDataTypeNumerico)
        locContainer.AddField("dtInicio", enuContainerDataType.suContainerDataTypeNumerico)
        locContainer.AddField("row", enuContainerDataType.suContainerDataTypeNumerico)
        locContainer.AddField("cdUnidadeGestora", enuContainerDataType.suContainerDataTypeNumerico)

    End Sub
    Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Matches the stored row on employee, contract and exact start date, with the date formatted
    ''' month first between # delimiters.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        glbSQL = "SELECT SOLLERIO_HistoricoCedencia.*  "
        glbSQL &= " FROM SOLLERIO_HistoricoCedencia  "
        glbSQL &= " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)
        glbSQL &= " and dtInicio = #" & Format6(parParametros.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

        ' On failure it returns before clearing the mask or adding an entry, so this grid row gets
        ' no container entry.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suSnapShot, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Clearing first means a row with no stored record leaves the mask empty, and the entry
        ' below copies that empty text.
        clsTriggerTCE_LimparForm()

        If Not glbSnapShot.EOF Then
            ' Only the first matching record is read.
            mskUnidadeGestora.Text = glbSnapShot("cdUnidadeGestora").Value
        End If
        glbSnapShot.Close()

        'Inclui no container de controle.
        locContainer.Insert()
        ' Key fields come from the host's parameters, while the unit code comes from the mask, so
        ' the entry holds either the loaded code or "".
        locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
        locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
        locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
        locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString

        locContainer.FieldByName("cdUnidadeGestora").AsString = mskUnidadeGestora.Text

    End Sub

    ''' <summary>
    ''' Dispatches on the "Operação" text sent by the host; any other value does nothing, and the
    ''' function returns True in every case.
    ''' </summary>
    Private Function ITriggerTCE_Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica

        Select Case parParametros.FieldByName("Operação").AsString

            Case "Limpa Container"
                locContainer.DeleteAll()

            Case "Ler"

                ' Cleared before the search so that a row without an entry shows a blank unit.
                mskUnidadeGestora.Text = ""

                'Caso seja uma inclusão de TCE, no método "Críticar" é recebido um container
                'vazio de unidade gestora.
                If locContainer.Count > 0 Then

                    'Retorna para o primeiro registro do locContainer.
                    locContainer.MoveFirst()

                    'Percorre o arquivo de locContainer, localizando a row a ser avaliada.
                    While Not locContainer.EOF

                        ' Rows are compared as text, so "2" matches "2".
                        If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            mskUnidadeGestora.Text = locContainer.FieldByName("cdUnidadeGestora").AsString
                            Exit While
                        End If

                        locContainer.MoveNext()
                    End While
                End If


            Case "Incluir"
                'Inclui no container de controle.
                locContainer.Insert()
                locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString

                ' New rows start with an empty code, so Gravar skips them until an Alterar call
                ' fills the code from the mask.
                locContainer.FieldByName("cdUnidadeGestora").AsString = ""

            Case "Excluir"
                'Loop para excluir o registro referente a coluna do grid.
                If locContainer.Count > 0 Then
                    'Retorna para o primeiro registro do locContainer.
                    locContainer.MoveFirst()

                    'Percorre o arquivo de locContainer, localizando a row a ser avaliada.
                    While Not locContainer.EOF

                        If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then

                            ' Only the first entry with that row number is removed.
                            locContainer.Delete()
                            Exit While
                        End If

                        locContainer.MoveNext()
                    End While

                    'Tem que recalcular o campo row devido a exclusão do container locContainer.
                    'Retorna para o primeiro registro do locContainer.
                    locContainer.MoveFirst()

                    'Percorre o arquivo de locContainer, localizando a row a ser avaliada.
                    Dim sqRowLocContainer As Short = 0
                    ' Renumbers by position. For example, entries with rows 1, 2 and 3 lose row 2
                    ' and become rows 1 and 2, so the old row 3 follows the grid line that moved
                    ' up. This keeps entries aligned only while container order matches grid
                    ' order.
                    While Not locContainer.EOF

                        sqRowLocContainer += 1
                        ' The Short counter is converted to text implicitly under Option Strict
                        ' Off.
                        locContainer.FieldByName("row").AsString = sqRowLocContainer

                        locContainer.MoveNext()
                    End While

                    'Retorna para o primeiro registro do locContainer.
                    locContainer.MoveFirst()

                End If


            ' Updates the matching entry's start date and takes its unit code from the mask. When
            ' no entry has that row, or the container is empty, it inserts a new entry whose code
            ' is "".
            Case "Alterar"
                If locContainer.Count > 0 Then
                    'Retorna para o primeiro registro do locContainer.
                    locContainer.MoveFirst()

                    'Percorre o arquivo de locContainer, localizando a row a ser avaliada.
                    Dim includeRegistry As Boolean = False
                    While Not locContainer.EOF
                        If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            includeRegistry = True
                            ' The start date is copied because Gravar writes the entry's own date,
                            ' not the host's.
                            locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                            locContainer.FieldByName("cdUnidadeGestora").AsString = mskUnidadeGestora.Text
                            Exit While
                        End If
                        locContainer.MoveNext()
                    End While
                    If includeRegistry = False Then
                        'Se estiver alterando uma férias original (não carregada do banco)
                        locContainer.Insert()
                        locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                        locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                        locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                        locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                        locContainer.FieldByName("cdUnidadeGestora").AsString = ""
                    End If
                Else
                    'Inclui no container de controle.
                    locContainer.Insert()
                    locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                    locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                    locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                    locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                    locContainer.FieldByName("cdUnidadeGestora").AsString = ""
                End If

        End Select

        ITriggerTCE_Critica = True

    End Function

    ''' <summary>
    ''' Replaces the whole stored set for the employee and contract: first a delete by those two
    ''' keys, then inserts from locContainer. The result stays True unless a statement fails or a
    ''' runtime error reaches PROC_ERR.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar

        ITriggerTCE_Gravar = True

        On Error GoTo PROC_ERR

        '######### Gravação da SOLLERIO_HistoricoCedencia a partir do parParametros. ##########

        'Deleta os registros da tabela, pois a mesma não necessita de atualizações.
        glbSQL = "Delete FROM SOLLERIO_HistoricoCedencia"
        glbSQL &= " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)

        ' A failed delete returns False before any insert runs.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suExecute, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            GoTo PROC_ERR
        End If

        'Caso seja uma inclusão de TCE, no método "Críticar" é recebido um container
        'vazio de unidade gestora.
        If locContainer.Count <= 0 Then
            ' With no entries the key is left with no stored rows, and the result is still True.
            Exit Function
        End If

        'Retorna para o primeiro registro do locContainer.
        locContainer.MoveFirst()
        Do While Not locContainer.EOF

            ' Both the date and the code must be non-empty. For example, entries with codes "12",
            ' "" and "7" produce two inserts.
            If (locContainer.FieldByName("dtInicio").AsString <> "") And (locContainer.FieldByName("cdUnidadeGestora").Value <> "") Then
                glbSQL = "INSERT INTO SOLLERIO_HistoricoCedencia ("
                glbSQL &= "cdMatricula  "
                glbSQL &= ",sqContrato  "
                glbSQL &= ",dtInicio"
                glbSQL &= ",cdUnidadeGestora  "

                glbSQL &= ") VALUES ("

                glbSQL &= Val(locContainer.FieldByName("cdMatricula").Value)

                glbSQL &= ", " & Val(locContainer.FieldByName("sqContrato").Value)
                ' Uses the same month-first # date form that Ler uses to match rows.
                glbSQL &= ", #" & Format6(locContainer.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
                ' Val turns the code text into a number for the statement.
                glbSQL &= ", " & Val(locContainer.FieldByName("cdUnidadeGestora").Value)

                glbSQL &= "  ) "

                ' A failed insert stops the loop and returns False; rows inserted earlier in this
                ' call remain.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suExecute, glbPlataforma) Then GoTo PROC_ERR
            End If

            locContainer.MoveNext()
        Loop

        Exit Function
' On Error also routes runtime errors here, so any exception becomes a False result.
PROC_ERR:
        ITriggerTCE_Gravar = False

    End Function

    ''' <summary>
    ''' Deletes every stored row for the employee and contract whatever their start dates;
    ''' locContainer is not touched.
    ''' </summary>
    Private Function ITriggerTCE_Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir

        ITriggerTCE_Excluir = True

        On Error GoTo PROC_ERR

        '######### Exclusão da SOLLERIO_HistoricoCedencia a partir do parParametros. ##########

        glbSQL = "DELETE FROM SOLLERIO_HistoricoCedencia "
        glbSQL &= " WHERE cdMatricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL &= " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suExecute, glbPlataforma) Then GoTo PROC_ERR


        Exit Function
PROC_ERR:
        ITriggerTCE_Excluir = False
    End Function

    ''' <summary>
    ''' Clears only the mask and leaves locContainer unchanged.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        mskUnidadeGestora.Text = ""
    End Sub

    ''' <summary>
    ''' This and the members below return fixed values: True, or 0 from BuscaTipoAfastamentoTela,
    ''' whatever their arguments.
    ''' </summary>
    Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Function CriticaExcluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
