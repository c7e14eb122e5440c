' Builds the shared TabBoletim array of field definitions from the CampoBaseDadosGerador table,
' then appends a fixed set of control entries. Each database row is checked for six required
' columns. A row missing any of them triggers a warning and sets locParametrosBorderoInvalidos
' instead of being added. After the loop, entries with codes 9001 through 9023 and finally 9999
' are always appended in a fixed order, each with nmTabela "CampoBaseDadosGerador". The recordset
' is then closed and DimensionaSnapshots is called. Entries are appended after whatever TabBoletim
' already holds, because every addition grows the array by one slot.
Imports System.Math
Imports GP.Comum.modComum
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Security.Principal
Imports System.Text
Imports System.Xml
Imports SULibrary
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmGeradorParametro
    Inherits frmBase


    ''' <summary>
    ''' Fills TabBoletim from the database rows first and then from hard-coded control entries, so
    ''' database fields come before the 9000-range codes in the array. When supCreateRecordset
    ''' returns 0, the method leaves TabBoletim untouched and skips DimensionaSnapshots.
    ''' </summary>
    Private Sub MoveCampoBaseDadosGerador()


        ' Any exception in any step goes to supTrataErro. Entries appended before the failure stay
        ' in TabBoletim, and DimensionaSnapshots is not reached.
        Try
            ' Ordering by dsCampo makes the database entries land in TabBoletim in description
            ' order.
            glbSQL = "SELECT * FROM CampoBaseDadosGerador order by dsCampo"
            If supCreateRecordset(glbSQL, 0, _
                                glbDatabase, _
                                glbDataBaseODBC, _
                                TipoRecordset.Dynaset, _
                                glbPlataforma, _
                                snpCampoBaseDadosGerador) = 0 Then
                Exit Sub
            End If

            ' Collects the labels of the null required columns for the current row; an empty
            ' result means the row is complete.
            Dim locTextoVazio As String = ""

            ' With no rows, the loop is skipped, but the control entries below are still appended.
            If snpCampoBaseDadosGerador.EOF = False Then
                ' Moving to the last record and back leaves the cursor on the first row before
                ' iteration begins.
                snpCampoBaseDadosGerador.MoveLast(0)
                snpCampoBaseDadosGerador.MoveFirst()
                Do Until snpCampoBaseDadosGerador.EOF

                    ' Cleared for each row so that one row's missing columns are not reported
                    ' again for the next row.
                    locTextoVazio = ""
                    ' Each null column appends ", " plus its label. For example, null cdCampo and
                    ' nmTabela give ", Código do campo, Nome da Tabela", which the warning shows
                    ' after "inválidos em: ".
                    If IsNull(snpCampoBaseDadosGerador("cdCampo").Value) Then
                        locTextoVazio = locTextoVazio & ", Código do campo"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("dsCampo").Value) Then
                        locTextoVazio = locTextoVazio & ", Descrição do Campo"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("NmBanco").Value) Then
                        locTextoVazio = locTextoVazio & ", Nome do BD"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("nmTabela").Value) Then
                        locTextoVazio = locTextoVazio & ", Nome da Tabela"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("nmCampo").Value) Then
                        locTextoVazio = locTextoVazio & ", Nome do Campo"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("tpCampo").Value) Then
                        locTextoVazio = locTextoVazio & ", Tipo de Campo"
                    End If

                    ' An incomplete row is reported and skipped, not added, and the loop continues
                    ' with the next row. Once set, the flag is not cleared anywhere in this
                    ' method.
                    If locTextoVazio <> "" Then
                        locParametrosBorderoInvalidos = True
                        supSMsgBox("Parâmetro(s) do campo " & CStr(snpCampoBaseDadosGerador("cdCampo").Value) & " com valores inválidos em: " & locTextoVazio & "!", vbExclamation)
                    Else

                        ' Grows the array by one while keeping existing entries; UBound6 then
                        ' gives the new last index. For example, an upper bound of 4 becomes 5,
                        ' and every assignment below writes to index 5.
                        ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)

                        ' Only the columns copied here reach the entry; NmBanco and nmCampo are
                        ' checked above for presence but are not stored.
                        TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = snpCampoBaseDadosGerador("cdCampo").Value

                        TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = snpCampoBaseDadosGerador("dsCampo").Value
                        TabBoletim(UBound6(TabBoletim, 1)).nmTabela = snpCampoBaseDadosGerador("nmTabela").Value

                        TabBoletim(UBound6(TabBoletim, 1)).tpCampo = snpCampoBaseDadosGerador("tpCampo").Value
                        ' nrTamanho, nrDecimais and idRepeticao are copied as read; they are not
                        ' among the columns tested for null.
                        TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = snpCampoBaseDadosGerador("nrTamanho").Value
                        TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = snpCampoBaseDadosGerador("nrDecimais").Value
                        TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = snpCampoBaseDadosGerador("idRepeticao").Value

                    End If
                    ' Without advancing, EOF would never become true and the loop would not end.
                    snpCampoBaseDadosGerador.MoveNext()

                Loop

            End If


            '-------Campos de controle-----------

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' First control entry: a date field (tpCampo "D") of width 10. It is one of only two
            ' control entries given a dsIdentificacaoCampo, and the only one that sets
            ' idConsistencia.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9001
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Data do Sistema"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "D"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = "N"
            TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "dtSistema"
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
            '-----------------------------------

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Alphanumeric entry (tpCampo "A") of width 1, with no decimals.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9004
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Brancos"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' The only control entry with decimals: numeric, 15 wide with 2 decimal places.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9005
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Campo Totalizador"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 15
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 2
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Codes 9006, 9009, 9010, 9014, 9015 and 9016 share the same shape: numeric, width 8,
            ' no decimals.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequência"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Numeric with width 10, unlike the width-8 counters around it.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9007
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Soma Campos"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9009
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequêncial Parcial"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"


            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Same numeric width-8 shape as 9006 and 9009; only the code and label differ.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9010
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequêncial Registro"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9014
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Total de Registros"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Besides 9001, this is the only control entry that sets dsIdentificacaoCampo, here to
            ' "nrPagina".
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9015
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número de Página"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "nrPagina"
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9016
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Número de Registros Cab./Det./Tot."
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "N"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9017
            ' The label holds the literal XML declaration text as an alphanumeric field of width
            ' 50, the widest control entry.
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "<?xml version='1.0' encoding='UTF-8'?>"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 50
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"


            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Codes 9018 to 9023 form three opening/closing tag pairs, each alphanumeric with
            ' width 30. The label carries the tag text itself.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9018
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "<Subsidio>"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9019
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "</Subsidio>"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"


            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Opening half of the ElemSubsidio pair; its closing tag follows as 9021.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9020
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "<ElemSubsidio>"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9021
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "</ElemSubsidio>"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Opening half of the Tag Detalhe pair; its closing tag follows as 9023.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9022
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "<Tag Detalhe>"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9023
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "</Tag Detalhe>"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = "A"
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 30
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"

            '-----------------------------------
            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)
            ' Always appended last. tpCampo is a single space and the width is 0, so it has
            ' neither a type letter nor a size, unlike every other entry.
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = 9999 ''Tratamento de Campo para String
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = "Conteúdo Informado"
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDadosGerador"
            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = " "
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
            TabBoletim(UBound6(TabBoletim, 1)).idRepeticao = "N"
            '-----------------------------------

            snpCampoBaseDadosGerador.Close()

            ' Runs only on the successful path, after TabBoletim holds both the database entries
            ' and every control entry.
            DimensionaSnapshots()

        Catch ex As Exception
            supTrataErro(Err, (Nothing))
        End Try

    End Sub


End Class
