' Builds a side panel that lists the parameter fields available for the current report type and
' lets the user put a field's code into a target text control. The list is held in the TabBoletim
' array from index 1 upward. subMoveCampoBoletim fills it from a database query chosen by
' glbTipoRelatorio, appends fixed synthetic fields numbered in the 9000 range, and sets the grid's
' row count to match. The grid holds no data of its own: its Fetch handler reads TabBoletim by row
' number, so the array and the row count must stay in step. The search box, mouse-move and
' double-click handlers all work through that same index, and the target control is taken from
' glbControl at construction and again on every Show.
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Methods.Constants
Imports VBLibrary.VB6Structure

''' <summary>
''' Subclass of PainelFormBase: the base constructor receives the panel title, position and size,
''' and this class adds its own controls by overriding AdicionarControles.
''' </summary>
Public Class PainelFormBarraCampos
    Inherits PainelFormBase

    ''' <summary>
    ''' Target control that a double-click writes into. It is typed as Object so it can hold either
    ''' a VB6TextBox or a SUMask, the only two kinds gridCampos_DblClick acts on; for any other kind
    ''' a double-click does nothing.
    ''' </summary>
    Private locControl As Object
    ''' <summary>
    ''' Recordset reused by every load in subMoveCampoBoletim. It is reassigned by
    ''' supCreateRecordset on each load and closed at the end of a successful one.
    ''' </summary>
    Private snpCampoBoletim As DAORecordset

#Region "Constructors"

    ''' <summary>
    ''' By default the panel starts hidden, sits at the right below the button bar and is 343 by
    ''' 500. These values go straight to the base constructor together with the fixed title.
    ''' </summary>
    Public Sub New(parentForm As VB6Form,
                   Optional iniciarInvisivel As Boolean = True,
                   Optional posicaoNoForm As Enums.PosicaoPainelForm = Enums.PosicaoPainelForm.LadoDireitoAbaixoButtonBar,
                   Optional width As Integer = 343, Optional height As Integer = 500)
        MyBase.New(parentForm, "Campos de Parametrização", iniciarInvisivel, posicaoNoForm, width, height)

        Try
            ' Captures the target control at creation so a double-click works even before Show is
            ' called; Show replaces it later.
            locControl = glbControl

            ' Slot 0 is a placeholder that is never shown. Real entries start at 1, so an array
            ' index and a grid row number always refer to the same field.
            ReDim TabBoletim(0)

            ' Loads the list. Any exception it raises, such as a CShort overflow on a size outside
            ' -32768..32767, falls into the Catch below and goes to supTrataErro.
            subMoveCampoBoletim()

            ' Row 1 is selected only when the grid has at least one row. A successful query always
            ' appends the 9999 row, so a successful load always gives at least one row.
            If gridCampos.Rows() > 0 Then
                ' Grid row 1 and TabBoletim(1) are the same field because both count from 1, so
                ' the search box shows the label of the selected row.
                gridCampos.RowIndex = 1
                Me.nmPesquisaCampo.Text = TabBoletim(1).dsLabelTela
            End If
        Catch ex As Exception
            ' Err, which Visual Basic fills from the caught exception, is passed to supTrataErro
            ' instead of ex.
            supTrataErro(Err)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Mostra o painel
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Sub Show()
        ' Takes the target again from glbControl each time the panel is shown, so a double-click
        ' writes into whichever control was current at the last Show. Because Show is Shadows, a
        ' call made through a PainelFormBase reference runs the base version and skips this
        ' refresh.
        locControl = glbControl
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Oculta o painel
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Sub Hide()
        ' Only changes visibility. locControl keeps its target until the next Show, and as with
        ' Show, a call through a base reference does not reach this version.
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Recarrega o grid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RecarregaDados()
        ' Rebuilds TabBoletim and the grid row count from scratch for the current
        ' glbTipoRelatorio, so call it after that global changes. Unlike the constructor there is
        ' no Try here, so a failure during the load reaches the caller.
        subMoveCampoBoletim()
        ' Same reselection as in the constructor: row 1 is selected and its label copied into the
        ' search box.
        If gridCampos.Rows() > 0 Then
            gridCampos.RowIndex = 1
            Me.nmPesquisaCampo.Text = TabBoletim(1).dsLabelTela
        End If
    End Sub

#Region "Private Sub"

    'Alterado rotina para adequar ao novo Layout de Arquivo de Remuneração
    'Qd for exportar por: Remuneração = otimizado para Integração
    Private Sub subMoveCampoBoletim()
        ' Drops all earlier entries. Each append below writes at UBound6 + 1, so the indexes stay
        ' contiguous from 1 with slot 0 left empty.
        ReDim TabBoletim(0)

        ' Remuneracao merges the integration fields with the variable fields of type
        ' GlbTipoIntegracao. The second half supplies a constant idRepeticao 'N' and
        ' cdChaveEstrangeira 0 so both halves expose the same columns the loop reads by name.
        ' UNION also removes rows that are identical in both halves.
        If glbTipoRelatorio = gState.Remuneracao Then
            glbSQL = " SELECT dsCampo, nmCampo,tpCampo,nrTamanho,nrDecimais,cdCampo,idRepeticao,nmTabela,"
            glbSQL = glbSQL & " cdChaveEstrangeira from CampoBaseDadosIntegracao"
            glbSQL = glbSQL & " UNION SELECT dsLabelRelatorio as dsCampo,dsIdentificacaoCampo as nmCampo,tpCampo, "
            glbSQL = glbSQL & " vlTamanhoCampo as nrTamanho,vlDecimaisCampo as nrDecimais, "
            glbSQL = glbSQL & " nrVariavelCampo as cdCampo,'N' as idRepeticao,nmTabela, "
            glbSQL = glbSQL & " 0 as cdChaveEstrangeira "
            glbSQL = glbSQL & " from VariavelCampo"
            glbSQL = glbSQL & " where cdVariavelTipo = " & GlbTipoIntegracao
        ElseIf glbTipoRelatorio = gState.Todos Then
            glbSQL = "SELECT * from CampoBaseDados order by nmCampo"
        Else
            ' Any other report type loads only the fields linked to glbTipoRelatorio through
            ' TipoRelatorioXCampo, sorted by description. The value is concatenated into the SQL
            ' text, so it has to be a plain number such as 5 to give "= 5".
            glbSQL = "SELECT TipoRelatorio.cdTipoRelatorio, CampoBaseDados.*"
            glbSQL = glbSQL & " FROM TipoRelatorio, TipoRelatorioXCampo, CampoBaseDados"
            glbSQL = glbSQL & " WHERE TipoRelatorio.cdTipoRelatorio = TipoRelatorioXCampo.cdTipoRelatorio"
            glbSQL = glbSQL & " AND   TipoRelatorioXCampo.cdCampo = CampoBaseDados.cdCampo "
            glbSQL = glbSQL & " AND   TipoRelatorio.cdTipoRelatorio = " & glbTipoRelatorio
            glbSQL = glbSQL & " ORDER BY CampoBaseDados.dsCampo"
        End If

        ' Not is applied to the call's result before comparing with 0, so the block runs only when
        ' the call returns True (-1). A result of 0 becomes -1 and skips everything, leaving
        ' TabBoletim with only slot 0 and the grid row count as it was.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpCampoBoletim)) = 0 Then
            Dim strMsgConsistenciaTabela As String
            ' An empty result only skips the loop; the synthetic rows below are still appended
            ' after it.
            If Not snpCampoBoletim.EOF Then
                Do While Not snpCampoBoletim.EOF
                    ' Reset for each record so one row's problems never carry over into the next
                    ' row's message.
                    strMsgConsistenciaTabela = ""

                    ' Each null required column adds ", " plus its name, so the list begins with a
                    ' comma. A row with null tpCampo and nrDecimais gives "... em: , Tipo de
                    ' campo, Quantidade de decimais." Such rows are reported and left out of the
                    ' list.
                    If IsNull(snpCampoBoletim("dsCampo").Value) Then
                        strMsgConsistenciaTabela = strMsgConsistenciaTabela & ", Descrição do Campo"
                    End If
                    If IsNull(snpCampoBoletim("tpCampo").Value) Then
                        strMsgConsistenciaTabela = strMsgConsistenciaTabela & ", Tipo de campo"
                    End If
                    If IsNull(snpCampoBoletim("nrTamanho").Value) Then
                        strMsgConsistenciaTabela = strMsgConsistenciaTabela & ", Tamanho do campo"
                    End If
                    If IsNull(snpCampoBoletim("nrDecimais").Value) Then
                        strMsgConsistenciaTabela = strMsgConsistenciaTabela & ", Quantidade de decimais"
                    End If
                    If IsNull(snpCampoBoletim("nmCampo").Value) Then
                        strMsgConsistenciaTabela = strMsgConsistenciaTabela & ", Identificação do campo inexistente"
                    End If
                    If strMsgConsistenciaTabela <> "" Then
                        ' Shows one message box with style 48 for each invalid record, so several
                        ' bad rows mean several boxes during a single load. cdCampo is not among
                        ' the checked columns, yet it is the value used to name the row.
                        supSMsgBox("Parâmetro(s) do campo " & CStr(snpCampoBoletim("cdCampo").Value) & " com valores inválidos em: " & strMsgConsistenciaTabela & ".", 48)
                    Else
                        ' Grows the array by one and fills the new last slot. Every assignment
                        ' below targets that same UBound6 index, so the growth must come first.
                        ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)

                        ' idRepeticao is the only column turned from null into "". nmTabela and
                        ' cdChaveEstrangeira are copied without a null check.
                        If IsNull(snpCampoBoletim("idRepeticao").Value) Then
                            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = ""
                        Else
                            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = snpCampoBoletim("idRepeticao").Value
                        End If
                        TabBoletim(UBound6(TabBoletim, 1)).nmTabela = snpCampoBoletim("nmTabela").Value
                        ' CShort narrows the code, size and decimals to 16 bits. A value outside
                        ' -32768..32767 throws OverflowException and stops the load partway.
                        TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = CShort(snpCampoBoletim("cdCampo").Value)
                        TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = snpCampoBoletim("dsCampo").Value
                        TabBoletim(UBound6(TabBoletim, 1)).tpCampo = snpCampoBoletim("tpCampo").Value
                        TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = CShort(snpCampoBoletim("nrTamanho").Value)
                        TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = CShort(snpCampoBoletim("nrDecimais").Value)
                        ' Any nonzero foreign key sets the consistency flag to "S", otherwise "N":
                        ' 12 gives "S" and 0 gives "N". Val reads only a leading number, so "abc"
                        ' also counts as 0.
                        If Val(snpCampoBoletim("cdChaveEstrangeira").Value) = 0 Then
                            TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                        Else
                            TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "S"
                        End If
                        ' The raw foreign key is kept next to the flag derived from it above.
                        TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = snpCampoBoletim("cdChaveEstrangeira").Value
                        TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = CStr(snpCampoBoletim("nmCampo").Value)
                    End If
                    ' Moves to the next record; without it the EOF test never changes and the loop
                    ' does not end.
                    snpCampoBoletim.MoveNext()
                Loop
            End If

            ' Every successful load gets the 9999 "Conteúdo Informado" row right after the
            ' database rows, whatever the report type.
            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9999 'CampoBaseDados.cdCampo
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Conteúdo Informado"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
            TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dsConteudoInformado"

            ' Appends fixed fields by report type. Codes are distinct within each list but reused
            ' across types: 9009 is "Data Fim Competência" for Contracheque and Recibo, but
            ' "Proventos/Vantagens" for Anual. A double-click inserts only the code, so its
            ' meaning depends on the type active when the list was loaded.
            Select Case glbTipoRelatorio
                ' Contracheque and Recibo get nine rows, 9001 to 9009, in numeric order. Rows 9003
                ' to 9008 set nmTabela but not idConsistencia or dsIdentificacaoCampo, so those
                ' members keep the default values that ReDim Preserve gives a new element.
                Case gState.Contracheque, gState.Recibo
                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9001
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Data do Sistema"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "D"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                    TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dtSistema"

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9002
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Hora do Sistema"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "H"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 5
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                    TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.nrHoraSistema"

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9003
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Campo Zerado"
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9004
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Brancos"
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0


                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9005
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Campo Totalizador"
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 15
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 2

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequêncial"
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9007
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Total de Lançamentos"
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9008
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Tipo de Registro"
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9009
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Data Fim Competência"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "D"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                    TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dtCompetencia"

                ' Arquivo gets nine rows that are not in numeric order: 9006, 9008, 9010, 9011,
                ' 9013, 9003, 9004, 9005, 9014. The grid shows them in this append order. None of
                ' them sets idConsistencia or dsIdentificacaoCampo.
                Case gState.Arquivo
                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequêncial"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9008
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Tipo de Registro"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9010
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Ano de Retenção"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "D"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 4
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9011
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Nome do Arquivo"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 12
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9013
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Espécie de Beneficiário"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9003
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Campo Zerado"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9004
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Brancos"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9005
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Campo Totalizador"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 15
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 2

                    ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                    TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9014
                    TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                    TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Total de Registros"
                    TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                    TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
                    TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            End Select

            ' Checked apart from the Select above. Exportar adds a single 9006 row with size 6 and
            ' identification "nrSequencial", whereas the Contracheque and Arquivo lists use size 8
            ' for code 9006.
            If glbTipoRelatorio = gState.Exportar Then
                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequencial"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 6
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "nrSequencial"
            End If
            ' Anual and Resumir_por_Matricula get fourteen rows: 9009, then 9006 and 9007, then
            ' 9021 to 9031. Every row except 9009 sets idRepeticao and idConsistencia to "N" and
            ' gives an identification name; 9009 sets nmTabela instead.
            If glbTipoRelatorio = gState.Anual Or glbTipoRelatorio = gState.Resumir_por_Matricula Then
                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9009
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Proventos/Vantagens"
                TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 15
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 2

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequencial"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 6
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "nrSequencial"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9007
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Recuo"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 6
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "Recuo"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9021
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Data Emissão Contracheque"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "DtImpressaoCCheque"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9022
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Hora Impressão Contracheque"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 5
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "HrImpressaoCCheque"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9023
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Usuário Emissão CCheque"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "UsEmissaoCCheque"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9024
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Data de Crédito do Contracheque"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "DtCredito"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9025
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Controle Contracheque"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 6
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "NrControleCCheque"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9026
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Descrição da Situação Funcional"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 20
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "DsSituacaoFuncional"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9027
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Descrição do Grau de Instrução"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "DsGrauInstrucao"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9028
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número de Dependentes IRRF"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 2
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "NroDependentesIRRF"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9029
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número de Dependentes Sal. Familia"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 2
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "NroDependentesSalFam"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9030
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número de Dependentes Ab. Fam."
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 2
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "NroDependentesAboFam"

                ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
                TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9031
                TabBoletim(UBound6(TabBoletim, 1)).nrChaveEstrangeira = Nothing
                TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequencial Quebra por Lotação"
                TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
                TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 6
                TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
                TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
                TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
                TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "nrSequencialPorLotacao"
            End If

            ' The row count equals UBound6, which is the number of entries without slot 0. Under
            ' Contracheque with 3 valid database rows this is 3 + 1 + 9 = 13, so the grid shows
            ' rows 1 to 13, each fetched from TabBoletim at the same index. This must come after
            ' all appends, or Fetch would never be asked for the last rows.
            gridCampos.Rows = UBound6(TabBoletim, 1)
            ' Selects row 1 after every successful load; the constructor and RecarregaDados then
            ' copy its label into the search box.
            gridCampos.RowIndex = 1

            ' The recordset is closed only here, inside the success branch.
            snpCampoBoletim.Close()
        End If
    End Sub

#End Region

#Region "Controles"

    '-----------------------------------------------------------------------------------------
    ' nmPesquisaCampo
    '-----------------------------------------------------------------------------------------
    ' Classe:     [SUMask]
    ' Caption:    [Pesquisa:]
    ' Nome:       [nmPesquisaCampo]
    '-----------------------------------------------------------------------------------------

    Public Property nmPesquisaCampo As SUMask 'nmPesquisaCampo
    '-----------------------------------------------------------------------------------------
    ' FIM nmPesquisaCampo
    '-----------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------
    ' gridCampos
    '-----------------------------------------------------------------------------------------
    ' Classe:     [SUGrid]
    ' Caption:    [gridCampos]
    ' Nome:       [gridCampos]
    '-----------------------------------------------------------------------------------------

    Private gridCampos As SUGrid 'gridCampos

    ''' <summary>
    ''' Exposes the private grid by reference as read-only. Callers can change the grid's state but
    ''' cannot replace the field. The property name differs from both the field name and the control
    ''' Name "trgCampos".
    ''' </summary>
    Public ReadOnly Property trgCampoBoletim As SUControls.SUGrid
        Get
            Return Me.gridCampos
        End Get
    End Property
    '-----------------------------------------------------------------------------------------
    ' FIM gridCampos
    '-----------------------------------------------------------------------------------------

#End Region

#Region "Rotinas"

    Private Sub nmPesquisaCampo_Change()
        Try
            ' With empty text the selection stays where it is.
            If Me.nmPesquisaCampo.Text <> "" Then
                Dim intNumLayout As Integer

                ' Scans TabBoletim in array order, so database rows are checked before synthetic
                ' rows, and the first match wins.
                For intNumLayout = 1 To UBound6(TabBoletim, 1)
                    ' InStr returning 1 means the label begins with the trimmed search text,
                    ' compared case-insensitively: "bra" matches "Brancos". Only the search text
                    ' is trimmed, so a label with leading spaces never matches. Text made only of
                    ' spaces trims to "", which InStr reports at position 1, so row 1 is selected.
                    ' When nothing matches, the selection does not change.
                    If InStr(UCase(TabBoletim(intNumLayout).dsLabelTela), UCase(Trim(nmPesquisaCampo.Text))) = 1 Then
                        gridCampos.RowIndex = intNumLayout
                        gridCampos.Refresh(0)
                        Exit For
                    End If
                Next
            End If
        Catch
            ' Search errors go to supTrataErro, while the grid handlers below show a message box
            ' instead.
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub gridCampos_DblClick()
        Try
            ' Only VB6TextBox and SUMask targets are handled; a target of any other type, or
            ' Nothing, makes the double-click do nothing.
            If TypeOf locControl Is VB6TextBox Then
                With CType(locControl, VB6TextBox)
                    ' Appends a space, an ampersand and the selected row's code. Text "Total" with
                    ' row 9005 selected becomes "Total &9005". The grid's RowIndex is used
                    ' directly as the TabBoletim index.
                    .Text = .Text & " &" & TabBoletim(gridCampos.RowIndex).nrCampoBoletim
                End With
                ' Places the caret at position Len6 of the control and returns focus to it, so the
                ' user can keep typing after the inserted code.
                CType(locControl, VB6TextBox).SelStart = Len6(locControl)
                CType(locControl, VB6TextBox).SetFocus()
            ElseIf TypeOf locControl Is SUMask Then
                With CType(locControl, SUMask)
                    .Text = .Text & " &" & TabBoletim(gridCampos.RowIndex).nrCampoBoletim
                End With
                ' For a SUMask the caret is set through its inner TextBox.SelectionStart, because
                ' the code reaches it there rather than through a SelStart member as on
                ' VB6TextBox.
                CType(locControl, SUMask).TextBox.SelectionStart = Len6(locControl)
                CType(locControl, SUMask).SetFocus()
            End If
        Catch
            ' Errors are shown as a message box with style 16 using the translated text, not
            ' passed to supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub gridCampos_CellDrag(ByVal Row As Integer, ByVal col As Short)
        Try
            ' Rows 0 and below are ignored. For a data row the cell is selected before the drag
            ' starts, so RowIndex names the dragged field while the drag uses the icon set in
            ' AdicionarControles.
            If Row > 0 Then
                gridCampos.RowIndex = Row
                gridCampos.ColumnIndex = col
                gridCampos.Drag(VBRUN.DragConstants.vbBeginDrag)
            End If
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub gridCampos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            ' The grid asks for each cell's text on demand. Row is the TabBoletim index, and
            ' columns 1 to 4 follow the layout order: label, type, size and decimals. For any
            ' other column Value is left unchanged. Numbers become text by implicit conversion, so
            ' 15 gives "15".
            Select Case col
                Case 1
                    Value = Trim(TabBoletim(Row).dsLabelTela)
                Case 2
                    Value = Trim(TabBoletim(Row).tpCampo)
                Case 3
                    Value = TabBoletim(Row).vlTamanhoCampo
                Case 4
                    Value = TabBoletim(Row).vlDecimaisCampo
            End Select
        Catch
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub gridCampos_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Copies the label of the selected row, not the row under the pointer, into the search
            ' box on every mouse move. If that raises Change, the search then picks the first row
            ' whose label starts with that text, which is the same row unless an earlier label
            ' begins with it.
            nmPesquisaCampo.Text = TabBoletim(gridCampos.RowIndex).dsLabelTela
        Catch
            supTrataErro(Err)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Creates the search box and the grid inside PainelDeObjetos. Both take their sizes from that
    ''' panel, so the panel must already have its final width and height when this runs.
    ''' </summary>
    Protected Overrides Sub AdicionarControles()
        '-----------------------------------------------------------------------------------------
        ' nmPesquisaCampo
        '-----------------------------------------------------------------------------------------
        ' Classe:     [SUMask]
        ' Caption:    [Pesquisa:]
        ' Nome:       [nmPesquisaCampo]
        '-----------------------------------------------------------------------------------------
        Me.nmPesquisaCampo = New SUMask()
        ' Caption and font for the search box; ConsiderNullAsZero is off so empty text stays "".
        Me.nmPesquisaCampo.Caption = "Pesquisa:"
        Me.nmPesquisaCampo.ConsiderNullAsZero = False
        Me.nmPesquisaCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The search box spans the panel width minus 2, is 19 high, and sits 5 below the top edge.
        Me.nmPesquisaCampo.Size = New System.Drawing.Size(PainelDeObjetos.Width - 2, 19)
        Me.nmPesquisaCampo.Location = New System.Drawing.Point(0, 5)
        Me.nmPesquisaCampo.Name = "nmPesquisaCampo"
        Me.nmPesquisaCampo.TabIndex = 0
        Me.nmPesquisaCampo.BackgroundColor = PainelDeObjetos.BackColor
        Me.nmPesquisaCampo.Text = ""
        ' Wires the incremental search, so each edit reruns the prefix scan over TabBoletim.
        AddHandler Me.nmPesquisaCampo.Change, AddressOf nmPesquisaCampo_Change
        Me.PainelDeObjetos.Controls.Add(Me.nmPesquisaCampo)
        '-----------------------------------------------------------------------------------------
        ' FIM nmPesquisaCampo
        '-----------------------------------------------------------------------------------------
        ' gridCampos
        '-----------------------------------------------------------------------------------------
        ' Classe:     [SUGrid]
        ' Caption:    [gridCampos]
        ' Nome:       [gridCampos]
        '-----------------------------------------------------------------------------------------
        Dim Layout0 As New SUGridLayout()
        ' First of four read-only string columns, in the order Fetch fills them. Field names match
        ' the TabBoletim members, and the widths are 34, 6, 5 and 4.
        Dim Column0 As New SUGridColumn()
        Column0.Alignment = SUGridAlignment.LeftCenter
        Column0.ColumnType = SUGridColumnType.Text
        Column0.DataType = SUGridColumnDataType.String
        ' No column is editable, so the grid only displays and selects fields.
        Column0.Editable = False
        Column0.FetchAttributes = False
        Column0.Field = "dsLabelTela"
        Column0.FontStyle = SUGridFontStyle.Regular
        Column0.Header = "Nome"
        Column0.HeaderAlign = SUGridAlignment.LeftCenter
        Column0.HeaderFontStyle = SUGridFontStyle.Regular
        Column0.HelpButton = False
        Column0.HelpContextID = 0
        Column0.LeaveIfEmpty = False
        Column0.LeaveIfZero = False
        Column0.Length = 0
        Column0.Mask = ""
        Column0.Required = False
        Column0.VListType = SUGridVListType.None
        Column0.Visible = True
        Column0.Width = 34
        Layout0.Columns.Add(Column0)

        Dim Column1 As New SUGridColumn()
        Column1.Alignment = SUGridAlignment.CenterCenter
        Column1.ColumnType = SUGridColumnType.Text
        Column1.DataType = SUGridColumnDataType.String
        Column1.Editable = False
        Column1.FetchAttributes = False
        Column1.Field = "tpCampo"
        Column1.FontStyle = SUGridFontStyle.Regular
        Column1.Header = "Tipo"
        Column1.HeaderAlign = SUGridAlignment.LeftCenter
        Column1.HeaderFontStyle = SUGridFontStyle.Regular
        Column1.HelpButton = False
        Column1.HelpContextID = 0
        Column1.LeaveIfEmpty = False
        Column1.LeaveIfZero = False
        Column1.Length = 0
        Column1.Mask = ""
        Column1.Required = False
        Column1.VListType = SUGridVListType.None
        Column1.Visible = True
        Column1.Width = 6
        Layout0.Columns.Add(Column1)

        Dim Column2 As New SUGridColumn()
        Column2.Alignment = SUGridAlignment.RightCenter
        Column2.ColumnType = SUGridColumnType.Text
        Column2.DataType = SUGridColumnDataType.String
        Column2.Editable = False
        Column2.FetchAttributes = False
        Column2.Field = "vlTamanhoCampo"
        Column2.FontStyle = SUGridFontStyle.Regular
        Column2.Header = "Tam"
        Column2.HeaderAlign = SUGridAlignment.LeftCenter
        Column2.HeaderFontStyle = SUGridFontStyle.Regular
        Column2.HelpButton = False
        Column2.HelpContextID = 0
        Column2.LeaveIfEmpty = False
        Column2.LeaveIfZero = False
        Column2.Length = 0
        Column2.Mask = ""
        Column2.Required = False
        Column2.VListType = SUGridVListType.None
        Column2.Visible = True
        Column2.Width = 5
        Layout0.Columns.Add(Column2)

        Dim Column3 As New SUGridColumn()
        Column3.Alignment = SUGridAlignment.RightCenter
        Column3.ColumnType = SUGridColumnType.Text
        Column3.DataType = SUGridColumnDataType.String
        Column3.Editable = False
        Column3.FetchAttributes = False
        Column3.Field = "vlDecimaisCampo"
        Column3.FontStyle = SUGridFontStyle.Regular
        Column3.Header = "Dec"
        Column3.HeaderAlign = SUGridAlignment.LeftCenter
        Column3.HeaderFontStyle = SUGridFontStyle.Regular
        Column3.HelpButton = False
        Column3.HelpContextID = 0
        Column3.LeaveIfEmpty = False
        Column3.LeaveIfZero = False
        Column3.Length = 0
        Column3.Mask = ""
        Column3.Required = False
        Column3.VListType = SUGridVListType.None
        Column3.Visible = True
        Column3.Width = 4
        Layout0.Columns.Add(Column3)

        gridCampos = New SUGrid()
        ' BeginInit and EndInit bracket the property setup so the grid applies it as one batch,
        ' following the ISupportInitialize contract.
        CType(gridCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        ' Icon shown during the drag that gridCampos_CellDrag starts.
        gridCampos.DragIcon = My.Resources.DragIcon
        gridCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        gridCampos.HeaderBackColor = System.Drawing.SystemColors.Control
        gridCampos.HeaderForeColor = System.Drawing.SystemColors.ControlText
        gridCampos.HorzScrollBar = SUGridScrollBar.Automatic
        gridCampos.LineInsertType = SUGridLineInsertType.AllowBlank
        ' The top offset adds the search box's Location.X (0), its height (19) and 11, giving 30
        ' below the panel top.
        gridCampos.Location = New System.Drawing.Point(1, nmPesquisaCampo.Location.X + nmPesquisaCampo.Size.Height + 11)
        ' The width is the panel width minus 2. The height subtracts 0 + 19 + 8 = 27 from the
        ' panel height.
        gridCampos.Size = New System.Drawing.Size(PainelDeObjetos.Size.Width - 2, (PainelDeObjetos.Size.Height) - (nmPesquisaCampo.Location.X + nmPesquisaCampo.Size.Height + 8))
        gridCampos.MarqueeStyle = SUControls.SUGridMarqueeStyle.SolidCellBorder
        gridCampos.Name = "trgCampos"
        gridCampos.RemoveEmptyRowOnExit = True
        gridCampos.TabIndex = 1
        gridCampos.Layouts.Add(Layout0)
        ' Anchored on all four sides, so the grid stretches whenever PainelDeObjetos is resized.
        gridCampos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        CType(gridCampos, System.ComponentModel.ISupportInitialize).EndInit()
        ' Handlers are attached after EndInit. Fetch supplies every cell's text, so without it the
        ' rows would show nothing.
        AddHandler gridCampos.DblClick, AddressOf gridCampos_DblClick
        AddHandler gridCampos.CellDrag, AddressOf gridCampos_CellDrag
        AddHandler gridCampos.Fetch, AddressOf gridCampos_Fetch
        AddHandler gridCampos.MouseMove, AddressOf gridCampos_MouseMove

        ' Adding the grid to the panel makes it visible, below the search box added earlier.
        PainelDeObjetos.Controls.Add(gridCampos)
        '-----------------------------------------------------------------------------------------
        ' FIM gridCampos
        '-----------------------------------------------------------------------------------------
    End Sub

End Class
