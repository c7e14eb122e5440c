' Saves the correspondence mapping entered on this form into the TransferenciaEmpresa table, under
' the code typed in mskcdFiltro. SalvaCorrespondencias first deletes every row already stored
' under that code. It then inserts one header row (CdTipo 0) that carries txtnmFiltro's text. Next
' it walks sixteen arrays in a fixed order and inserts one CdTipo 1 row for each qualifying
' element, with cdTabela naming the array (0 to 15) and nrSequencia numbering that array's saved
' rows from 0. Each detail row copies selected campoN members into cdCampo1 onward and puts a
' single space in the remaining columns of the sixteen. The arrays, the loop variable glfX and the
' database handles are shared state that this method reads but does not declare.
Imports GP.Repositorios
Imports GP.Comum
Imports Torravo.GP.Dominios
Imports GP.Entidades
Imports GP.Comum.ExportaLegado
Imports Torravo.GP.XMLImportacao
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.ExportacaoEsocial
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Takes no arguments and returns nothing; everything it needs comes from form controls and
    ''' shared arrays, so those must be filled before it runs. The statements run in sequence on the
    ''' calling thread: one DELETE, one header INSERT, then sixteen loops of detail INSERTs. There
    ''' is no error handler in this method. An exception from any database call leaves the earlier
    ''' statements applied and skips the remaining inserts, the hiding of the notice panel, the
    ''' completion message and the pointer reset.
    ''' </summary>
    Private Sub SalvaCorrespondencias()
        ' Sequence counter written to nrSequencia. It counts rows actually inserted, not array
        ' positions, and is set back to 0 before every loop, so each cdTabela gets its own 0-based
        ' numbering with no gaps. As a Short it holds at most 32767; with VB's default overflow
        ' checking, a single table reaching 32768 qualifying rows would raise an OverflowException
        ' on the increment after that insert.
        Dim i As Short = 0

        ' The pointer is set to 11 here and put back to 0 as the last statement, so it stays
        ' changed for the whole save, including while the completion message is on screen.
        Screen6.MousePointer = 11

        ' The notice panel is shown before any database work and hidden again only after the last
        ' loop, just before the completion message.
        pnlaviso1.Visible = True
        ' The caption is set once and not updated per table, so the same text stays up while the
        ' DELETE, the header insert and all sixteen loops run.
        pnlaviso1.Caption = "Aguarde... Salvando correspondências... "
        ' Refresh forces an immediate repaint because the rest of the method runs without
        ' returning to the message loop. Without it, the panel made visible above might not be
        ' drawn until the save had already finished.
        pnlaviso1.Refresh()

        ' Removes every row already stored under this correspondent code, whatever its CdTipo or
        ' cdTabela, so a save replaces the whole set instead of merging with it. It must run
        ' before the inserts; otherwise re-saving the same code would leave the old header and
        ' detail rows beside the new ones, with repeated nrSequencia values. The code is
        ' Val(mskcdFiltro.Text) written into the SQL as a bare number: text "  42" gives WHERE
        ' cdCorrespondente = 42, and text with no leading digits gives 0. This call passes 0 as
        ' its second argument, while every INSERT passes 128.
        SULibrary.modSUSQL.supCreateRecordset(String.Format("DELETE" & vbCrLf & _
                        "            FROM TransferenciaEmpresa" & vbCrLf & _
                        "            WHERE cdCorrespondente = {0}", Val(mskcdFiltro.Text)), 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

        ' Header row for the code: CdTipo 0, cdTabela 0 and nrSequencia 0, with cdCampo1 holding
        ' txtnmFiltro's text and cdCampo2 to cdCampo16 each holding a single space. It is inserted
        ' even when all sixteen arrays are empty, so every save that gets this far leaves at least
        ' this one row. Placeholders {0} to {3} are written bare as numbers, while the template
        ' wraps {4} to {19} in double quotes. Each text value therefore passes through
        ' supDuplicaAspas before it is placed inside those quotes. Every detail insert below
        ' reuses this same sixteen-column template.
        modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "            (" & vbCrLf & _
                                    "            	cdCorrespondente" & vbCrLf & _
                                    "            	,CdTipo" & vbCrLf & _
                                    "            	,cdTabela" & vbCrLf & _
                                    "            	,nrSequencia" & vbCrLf & _
                                    "            	,cdCampo1" & vbCrLf & _
                                    "            	,cdCampo2" & vbCrLf & _
                                    "            	,cdCampo3" & vbCrLf & _
                                    "            	,cdCampo4" & vbCrLf & _
                                    "            	,cdCampo5" & vbCrLf & _
                                    "            	,cdCampo6" & vbCrLf & _
                                    "            	,cdCampo7" & vbCrLf & _
                                    "            	,cdCampo8" & vbCrLf & _
                                    "            	,cdCampo9" & vbCrLf & _
                                    "            	,cdCampo10" & vbCrLf & _
                                    "            	,cdCampo11" & vbCrLf & _
                                    "            	,cdCampo12" & vbCrLf & _
                                    "            	,cdCampo13" & vbCrLf & _
                                    "            	,cdCampo14" & vbCrLf & _
                                    "            	,cdCampo15" & vbCrLf & _
                                    "            	,cdCampo16" & vbCrLf & _
                                    "            )" & vbCrLf & _
                                    "            VALUES " & vbCrLf & _
                                    "            (" & vbCrLf & _
                                    "            	{0}" & vbCrLf & _
                                    "            	,{1}" & vbCrLf & _
                                    "            	,{2}" & vbCrLf & _
                                    "            	,{3}" & vbCrLf & _
                                    "            	,""{4}""" & vbCrLf & _
                                    "            	,""{5}""" & vbCrLf & _
                                    "            	,""{6}""" & vbCrLf & _
                                    "            	,""{7}""" & vbCrLf & _
                                    "            	,""{8}""" & vbCrLf & _
                                    "            	,""{9}""" & vbCrLf & _
                                    "            	,""{10}""" & vbCrLf & _
                                    "            	,""{11}""" & vbCrLf & _
                                    "            	,""{12}""" & vbCrLf & _
                                    "            	,""{13}""" & vbCrLf & _
                                    "            	,""{14}""" & vbCrLf & _
                                    "            	,""{15}""" & vbCrLf & _
                                    "            	,""{16}""" & vbCrLf & _
                                    "            	,""{17}""" & vbCrLf & _
                                    "            	,""{18}""" & vbCrLf & _
                                    "            	,""{19}""" & vbCrLf & _
                                    "            )",
                                    Val(mskcdFiltro.Text),
                                    0, 0, 0,
                                    supDuplicaAspas(txtnmFiltro.Text),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

        ' Reset before the first detail table, cdTabela 0. i is still 0 from its declaration, but
        ' the reset keeps this block written exactly like the fifteen that follow, each of which
        ' needs it.
        i = 0
        ' glfX is not declared in this method, so every loop writes to shared state. When the last
        ' loop ends, glfX holds that array's upper bound plus one, or 1 if that loop never ran.
        ' Iteration starts at index 1, so element 0 of glfBairroCorr is never read, and an upper
        ' bound below 1 means the body runs zero times and table 0 gets no rows.
        For glfX = 1 To UBound6(glfBairroCorr, 1)
            ' An element qualifies only when campo1 is non-empty and Val of it is positive. Val
            ' reads leading digits and ignores spaces, so "14" and "14abc" qualify, while "", "0",
            ' "-3" and "abc" are skipped. Both operands of And are evaluated; Val of an empty
            ' string is 0, so the second operand cannot fail. Only campo1 is tested, so the other
            ' members copied below may be empty and are written as they are.
            If glfBairroCorr(glfX).campo1 <> "" And Val(glfBairroCorr(glfX).campo1) > 0 Then
                ' Detail row for CdTipo 1, cdTabela 0. Members are copied in interleaved pairs:
                ' campo1, campo6, campo2, campo7, campo3, campo8, campo4 and campo9 go to cdCampo1
                ' through cdCampo8, so member n lands beside member n+5, and campo5 is not
                ' written. cdCampo9 to cdCampo16 get a single space. Example: with code 42, the
                ' first qualifying element with campo1 "14" and campo6 "30" produces (42, 1, 0, 0,
                ' "14", "30", ...).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 0, i,
                                    supDuplicaAspas(glfBairroCorr(glfX).campo1),
                                    supDuplicaAspas(glfBairroCorr(glfX).campo6),
                                    supDuplicaAspas(glfBairroCorr(glfX).campo2),
                                    supDuplicaAspas(glfBairroCorr(glfX).campo7),
                                    supDuplicaAspas(glfBairroCorr(glfX).campo3),
                                    supDuplicaAspas(glfBairroCorr(glfX).campo8),
                                    supDuplicaAspas(glfBairroCorr(glfX).campo4),
                                    supDuplicaAspas(glfBairroCorr(glfX).campo9),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Incremented only inside the If, so skipped elements leave no gap. If elements 1
                ' to 4 have campo1 "", "14", "0" and "9", the saved rows are element 2 with
                ' nrSequencia 0 and element 4 with nrSequencia 1.
                i = i + 1
            End If
        Next

        ' Table 1 (glfEscalaCorr) restarts its numbering at 0, however many table 0 rows were
        ' written.
        i = 0
        ' The same bounds rule as every loop here: index 0 is ignored, and an upper bound below 1
        ' skips the table so no cdTabela 1 rows are written.
        For glfX = 1 To UBound6(glfEscalaCorr, 1)
            ' Tests campo1 alone, as in table 0: campo1 must be non-empty with a Val of more than
            ' zero. For example, "0005" qualifies with value 5, and "0.0" is skipped.
            If glfEscalaCorr(glfX).campo1 <> "" And Val(glfEscalaCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 1, with only two meaningful columns: campo1 goes to
                ' cdCampo1 and campo3 to cdCampo2. campo2 is not written, and cdCampo3 to
                ' cdCampo16 each get a single space. Example: with code 42 and elements 1 and 2
                ' both qualifying, the rows are (42, 1, 1, 0, ...) and (42, 1, 1, 1, ...).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 1, i,
                                    supDuplicaAspas(glfEscalaCorr(glfX).campo1),
                                    supDuplicaAspas(glfEscalaCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' The increment comes after the insert, so the value written for the row just
                ' saved equals the number of table 1 rows saved before it.
                i = i + 1
            End If
        Next

        ' Table 2 (glfFaixaCorr) restarts its numbering at 0.
        i = 0
        ' Reads glfFaixaCorr from index 1 to its upper bound. An element that fails the stricter
        ' test below uses up no sequence number.
        For glfX = 1 To UBound6(glfFaixaCorr, 1)
            ' This is the only table that checks two members: both campo1 and campo8 must be
            ' non-empty with a positive Val. An element with campo1 "3" and campo8 "" or "0" is
            ' skipped entirely, even if its other members are filled. The test matches the mapping
            ' below, where campo8 is campo1's partner in cdCampo2.
            If glfFaixaCorr(glfX).campo1 <> "" And Val(glfFaixaCorr(glfX).campo1) > 0 And _
                glfFaixaCorr(glfX).campo8 <> "" And Val(glfFaixaCorr(glfX).campo8) > 0 _
            Then
                ' Detail row for cdTabela 2 with five pairs: campo1/campo8, campo3/campo10,
                ' campo4/campo11, campo5/campo12 and campo6/campo13 fill cdCampo1 through
                ' cdCampo10 in that order. campo2, campo7 and campo9 are not written, and
                ' cdCampo11 to cdCampo16 get a single space. Example: campo1 "3", campo8 "17" and
                ' campo3 "A" give cdCampo1 "3", cdCampo2 "17" and cdCampo3 "A". Only campo1 and
                ' campo8 are guaranteed to be non-empty by the test.
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 2, i,
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo1),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo8),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo3),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo10),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo4),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo11),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo5),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo12),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo6),
                                    supDuplicaAspas(glfFaixaCorr(glfX).campo13),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Counts only elements that passed both checks. An element's nrSequencia in table
                ' 2 is therefore its array index minus 1, minus the number of earlier elements
                ' rejected on campo1 or campo8.
                i = i + 1
            End If
        Next

        ' Table 3 (glfTempoCorr) restarts its numbering at 0.
        i = 0
        ' The upper bound is evaluated once, when the For statement starts, so the iteration count
        ' for table 3 is fixed at that moment.
        For glfX = 1 To UBound6(glfTempoCorr, 1)
            ' A single check on campo1, the same rule as tables 0 and 1; campo3 is not tested even
            ' though it fills the second column.
            If glfTempoCorr(glfX).campo1 <> "" And Val(glfTempoCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 3 in the two-column layout of table 1: campo1 into
                ' cdCampo1 and campo3 into cdCampo2, with a single space from cdCampo3 on.
                ' Example: with code 42, the second qualifying element with campo1 "8" and campo3
                ' "2" gives (42, 1, 3, 1, "8", "2", " ", ...).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 3, i,
                                    supDuplicaAspas(glfTempoCorr(glfX).campo1),
                                    supDuplicaAspas(glfTempoCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Advances the table 3 count. The next block resets i before this value is ever
                ' used, so the total number of table 3 rows is not kept.
                i = i + 1
            End If
        Next

        ' Table 4 (glfFaltaCorr) restarts its numbering at 0.
        i = 0
        ' Walks glfFaltaCorr from index 1, reusing the shared glfX that the previous loop left one
        ' past its own upper bound.
        For glfX = 1 To UBound6(glfFaltaCorr, 1)
            ' Tests campo1 only. A campo1 of "   " (spaces only) is non-empty but has a Val of 0,
            ' so that element is skipped.
            If glfFaltaCorr(glfX).campo1 <> "" And Val(glfFaltaCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 4 in the two-column layout: campo1 to cdCampo1, campo3
                ' to cdCampo2, and a single space in each of the fourteen remaining columns. Apart
                ' from the table number and the source array, this statement is the same as those
                ' for tables 3 and 5.
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 4, i,
                                    supDuplicaAspas(glfFaltaCorr(glfX).campo1),
                                    supDuplicaAspas(glfFaltaCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Table 4's count advances here. The reset that opens the next block makes table
                ' 5's numbering independent of it.
                i = i + 1
            End If
        Next

        ' Table 5 (glfFilialCorr) restarts its numbering at 0.
        i = 0
        ' Loops over glfFilialCorr from index 1. If no element qualifies, cdTabela 5 simply has no
        ' rows, and nothing else in the save records that.
        For glfX = 1 To UBound6(glfFilialCorr, 1)
            ' campo1 must be non-empty with a positive Val. A decimal such as "2.5" also
            ' qualifies, because Val reads it as 2.5.
            If glfFilialCorr(glfX).campo1 <> "" And Val(glfFilialCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 5: campo1 and campo3 go into cdCampo1 and cdCampo2. The
                ' value written is the supDuplicaAspas result of campo1's text, not the number Val
                ' produced for the test, so "07" is written from "07" rather than from 7.
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 5, i,
                                    supDuplicaAspas(glfFilialCorr(glfX).campo1),
                                    supDuplicaAspas(glfFilialCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Only elements that passed the test advance the count, so the last table 5 row
                ' has an nrSequencia one less than the number of rows written for the table.
                i = i + 1
            End If
        Next

        ' Table 6 (glfFundoCorr) restarts its numbering at 0.
        i = 0
        ' Iterates glfFundoCorr from index 1, still using the shared glfX, which the next loop
        ' starts again from 1.
        For glfX = 1 To UBound6(glfFundoCorr, 1)
            ' Only campo1 decides. campo3, written as cdCampo2 below, may be empty, and is then
            ' passed to supDuplicaAspas as an empty string.
            If glfFundoCorr(glfX).campo1 <> "" And Val(glfFundoCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 6 in the two-column layout (campo1, campo3). Example:
                ' with code 42 and three qualifying elements, this loop writes rows with
                ' nrSequencia 0, 1 and 2 under (42, 1, 6).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 6, i,
                                    supDuplicaAspas(glfFundoCorr(glfX).campo1),
                                    supDuplicaAspas(glfFundoCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' After this loop ends, i equals the number of table 6 rows written. The reset in
                ' the next block discards that total.
                i = i + 1
            End If
        Next

        ' Table 7 (glfHorarioCorr) restarts its numbering at 0.
        i = 0
        ' glfHorarioCorr is read from index 1. An upper bound of 0 or less means no row is written
        ' for cdTabela 7.
        For glfX = 1 To UBound6(glfHorarioCorr, 1)
            ' The usual campo1 test; "12 " and " 12" both give a Val of 12 and qualify.
            If glfHorarioCorr(glfX).campo1 <> "" And Val(glfHorarioCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 7 in the two-column layout. Example: with code 42, the
                ' third qualifying element with campo1 "5" and campo3 "Turno" gives (42, 1, 7, 2,
                ' "5", "Turno", " ", ...).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 7, i,
                                    supDuplicaAspas(glfHorarioCorr(glfX).campo1),
                                    supDuplicaAspas(glfHorarioCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' The increment follows the insert, so the first table 7 row always gets
                ' nrSequencia 0.
                i = i + 1
            End If
        Next

        ' Table 8 (glfLinhaCorr) restarts its numbering at 0.
        i = 0
        ' Reads glfLinhaCorr from index 1 through its upper bound.
        For glfX = 1 To UBound6(glfLinhaCorr, 1)
            ' Only campo1 is checked. The five other members copied below are written whether or
            ' not they are filled.
            If glfLinhaCorr(glfX).campo1 <> "" And Val(glfLinhaCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 8 with three pairs: campo1/campo4, campo2/campo5 and
                ' campo3/campo6 fill cdCampo1 through cdCampo6, so member n sits beside member
                ' n+3. cdCampo7 to cdCampo16 get a single space. Example: campo1 to campo6 of "4",
                ' "B", "C", "9", "E", "F" give cdCampo1 to cdCampo6 of "4", "9", "B", "E", "C",
                ' "F".
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 8, i,
                                    supDuplicaAspas(glfLinhaCorr(glfX).campo1),
                                    supDuplicaAspas(glfLinhaCorr(glfX).campo4),
                                    supDuplicaAspas(glfLinhaCorr(glfX).campo2),
                                    supDuplicaAspas(glfLinhaCorr(glfX).campo5),
                                    supDuplicaAspas(glfLinhaCorr(glfX).campo3),
                                    supDuplicaAspas(glfLinhaCorr(glfX).campo6),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' The table 8 count moves on only for rows that were inserted.
                i = i + 1
            End If
        Next

        ' Table 9 (glfPeriodoCorr) restarts its numbering at 0.
        i = 0
        ' Iterates glfPeriodoCorr from index 1; element 0 is never read.
        For glfX = 1 To UBound6(glfPeriodoCorr, 1)
            ' The single campo1 test. Tables 9 and 2 both write five pairs, but only table 2 also
            ' checks the partner member.
            If glfPeriodoCorr(glfX).campo1 <> "" And Val(glfPeriodoCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 9 with five pairs: campo1/campo6, campo2/campo7,
                ' campo3/campo8, campo4/campo9 and campo5/campo10 fill cdCampo1 through cdCampo10,
                ' with member n beside member n+5. cdCampo11 to cdCampo16 get a single space. The
                ' offset matches table 0, but this table adds the campo5/campo10 pair that table 0
                ' leaves out.
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 9, i,
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo1),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo6),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo2),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo7),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo3),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo8),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo4),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo9),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo5),
                                    supDuplicaAspas(glfPeriodoCorr(glfX).campo10),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Increments after a table 9 row has been written; skipped elements leave i
                ' unchanged.
                i = i + 1
            End If
        Next

        ' Table 10 (glfLocalCorr) restarts its numbering at 0.
        i = 0
        ' Walks glfLocalCorr from index 1 to its upper bound.
        For glfX = 1 To UBound6(glfLocalCorr, 1)
            ' campo1 must be non-empty and have a positive Val; a negative code such as "-1" is
            ' skipped.
            If glfLocalCorr(glfX).campo1 <> "" And Val(glfLocalCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 10 in the two-column layout: campo1 to cdCampo1 and
                ' campo3 to cdCampo2, then fourteen single-space columns. Example: with code 42,
                ' the first qualifying element gives (42, 1, 10, 0, campo1, campo3, " ", ...).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 10, i,
                                    supDuplicaAspas(glfLocalCorr(glfX).campo1),
                                    supDuplicaAspas(glfLocalCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Advances the table 10 count; its final value is discarded by the next reset.
                i = i + 1
            End If
        Next

        ' Table 11 (glfLogradCorr) restarts its numbering at 0.
        i = 0
        ' Reads glfLogradCorr from index 1.
        For glfX = 1 To UBound6(glfLogradCorr, 1)
            ' Only campo1 is tested, as in table 0, whose layout this table shares.
            If glfLogradCorr(glfX).campo1 <> "" And Val(glfLogradCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 11, laid out exactly like table 0: campo1/campo6,
                ' campo2/campo7, campo3/campo8 and campo4/campo9 fill cdCampo1 through cdCampo8.
                ' campo5 is not written, and cdCampo9 onward get a single space. Example: campo1
                ' "2" and campo6 "11" give cdCampo1 "2" and cdCampo2 "11".
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 11, i,
                                    supDuplicaAspas(glfLogradCorr(glfX).campo1),
                                    supDuplicaAspas(glfLogradCorr(glfX).campo6),
                                    supDuplicaAspas(glfLogradCorr(glfX).campo2),
                                    supDuplicaAspas(glfLogradCorr(glfX).campo7),
                                    supDuplicaAspas(glfLogradCorr(glfX).campo3),
                                    supDuplicaAspas(glfLogradCorr(glfX).campo8),
                                    supDuplicaAspas(glfLogradCorr(glfX).campo4),
                                    supDuplicaAspas(glfLogradCorr(glfX).campo9),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' The next table 11 row, if any, gets this incremented value.
                i = i + 1
            End If
        Next

        ' Table 12 (glfSindicatoCorr) restarts its numbering at 0.
        i = 0
        ' Iterates glfSindicatoCorr from index 1; an empty table adds no rows.
        For glfX = 1 To UBound6(glfSindicatoCorr, 1)
            ' The usual campo1 test; a value such as "3-A" gives a Val of 3 and qualifies.
            If glfSindicatoCorr(glfX).campo1 <> "" And Val(glfSindicatoCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 12 in the two-column layout (campo1, campo3). Example:
                ' with code 42 and qualifying elements at indexes 1 and 5, these become rows (42,
                ' 1, 12, 0, ...) and (42, 1, 12, 1, ...).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 12, i,
                                    supDuplicaAspas(glfSindicatoCorr(glfX).campo1),
                                    supDuplicaAspas(glfSindicatoCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Incremented only for rows written, keeping table 12's numbering free of gaps.
                i = i + 1
            End If
        Next

        ' Table 13 (glfTipoFeriasCorr) restarts its numbering at 0.
        i = 0
        ' Reads glfTipoFeriasCorr from index 1 to its upper bound.
        For glfX = 1 To UBound6(glfTipoFeriasCorr, 1)
            ' Tests campo1 alone; a campo1 of "0001" qualifies because Val gives 1.
            If glfTipoFeriasCorr(glfX).campo1 <> "" And Val(glfTipoFeriasCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 13 in the two-column layout: campo1 and campo3 go into
                ' cdCampo1 and cdCampo2, with a single space in cdCampo3 to cdCampo16.
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 13, i,
                                    supDuplicaAspas(glfTipoFeriasCorr(glfX).campo1),
                                    supDuplicaAspas(glfTipoFeriasCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Advances the table 13 count after the insert.
                i = i + 1
            End If
        Next

        ' Table 14 (glfVinculoEmprCorr) restarts its numbering at 0.
        i = 0
        ' Walks glfVinculoEmprCorr from index 1.
        For glfX = 1 To UBound6(glfVinculoEmprCorr, 1)
            ' Only campo1 is checked, and it must have a positive Val; campo3 may be blank.
            If glfVinculoEmprCorr(glfX).campo1 <> "" And Val(glfVinculoEmprCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 14 in the two-column layout. Example: with code 42, an
                ' element with campo1 "6" and an empty campo3 still gives a row (42, 1, 14, n,
                ' "6", <campo3 as written by supDuplicaAspas>, " ", ...).
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 14, i,
                                    supDuplicaAspas(glfVinculoEmprCorr(glfX).campo1),
                                    supDuplicaAspas(glfVinculoEmprCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' Table 14's count advances only on inserted rows.
                i = i + 1
            End If
        Next

        ' Table 15 (glfVerbaCorr), the last detail table, restarts its numbering at 0.
        i = 0
        ' Reads glfVerbaCorr from index 1. After this loop, glfX is left at this array's upper
        ' bound plus one, or at 1 if the array had no elements past index 0.
        For glfX = 1 To UBound6(glfVerbaCorr, 1)
            ' The same campo1 test as the other single-check tables.
            If glfVerbaCorr(glfX).campo1 <> "" And Val(glfVerbaCorr(glfX).campo1) > 0 Then
                ' Detail row for cdTabela 15 in the two-column layout: campo1 to cdCampo1 and
                ' campo3 to cdCampo2, with single spaces after them. After this, the rows under
                ' the code are the header plus, for each table 0 to 15, one row per qualifying
                ' element.
                modSUSQL.supCreateRecordset(String.Format("INSERT INTO TransferenciaEmpresa " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	cdCorrespondente" & vbCrLf & _
                                    "                    	,CdTipo" & vbCrLf & _
                                    "                    	,cdTabela" & vbCrLf & _
                                    "                    	,nrSequencia" & vbCrLf & _
                                    "                    	,cdCampo1" & vbCrLf & _
                                    "                    	,cdCampo2" & vbCrLf & _
                                    "                    	,cdCampo3" & vbCrLf & _
                                    "                    	,cdCampo4" & vbCrLf & _
                                    "                    	,cdCampo5" & vbCrLf & _
                                    "                    	,cdCampo6" & vbCrLf & _
                                    "                    	,cdCampo7" & vbCrLf & _
                                    "                    	,cdCampo8" & vbCrLf & _
                                    "                    	,cdCampo9" & vbCrLf & _
                                    "                    	,cdCampo10" & vbCrLf & _
                                    "                    	,cdCampo11" & vbCrLf & _
                                    "                    	,cdCampo12" & vbCrLf & _
                                    "                    	,cdCampo13" & vbCrLf & _
                                    "                    	,cdCampo14" & vbCrLf & _
                                    "                    	,cdCampo15" & vbCrLf & _
                                    "                    	,cdCampo16" & vbCrLf & _
                                    "                    )" & vbCrLf & _
                                    "                    VALUES " & vbCrLf & _
                                    "                    (" & vbCrLf & _
                                    "                    	{0}" & vbCrLf & _
                                    "                    	,{1}" & vbCrLf & _
                                    "                    	,{2}" & vbCrLf & _
                                    "                    	,{3}" & vbCrLf & _
                                    "                    	,""{4}""" & vbCrLf & _
                                    "                    	,""{5}""" & vbCrLf & _
                                    "                    	,""{6}""" & vbCrLf & _
                                    "                    	,""{7}""" & vbCrLf & _
                                    "                    	,""{8}""" & vbCrLf & _
                                    "                    	,""{9}""" & vbCrLf & _
                                    "                    	,""{10}""" & vbCrLf & _
                                    "                    	,""{11}""" & vbCrLf & _
                                    "                    	,""{12}""" & vbCrLf & _
                                    "                    	,""{13}""" & vbCrLf & _
                                    "                    	,""{14}""" & vbCrLf & _
                                    "                    	,""{15}""" & vbCrLf & _
                                    "                    	,""{16}""" & vbCrLf & _
                                    "                    	,""{17}""" & vbCrLf & _
                                    "                    	,""{18}""" & vbCrLf & _
                                    "                    	,""{19}""" & vbCrLf & _
                                    "                    )",
                                    Val(mskcdFiltro.Text),
                                    1, 15, i,
                                    supDuplicaAspas(glfVerbaCorr(glfX).campo1),
                                    supDuplicaAspas(glfVerbaCorr(glfX).campo3),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" "),
                                    supDuplicaAspas(" ")), 128,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpQuery, SULibrary.modSUSQL.glbPlataforma)

                ' The last increment of the method; i is not read again after this loop.
                i = i + 1
            End If
        Next

        ' Hidden only after the table 15 loop, so the panel stays up through the DELETE and every
        ' insert.
        pnlaviso1.Visible = False
        ' Shown once, after all rows are written. Reaching it means no database call raised an
        ' exception, since an exception would have left the method earlier. The message gives no
        ' count of the rows written.
        SULibrary.modSULIB.supSMsgBox("Fim da Gravação!", MsgBoxStyle.Information)

        ' Called with Nothing after the message call returns and before the pointer is reset; it
        ' runs only when every earlier statement completed.
        SULibrary.modSULIB.supLimpaForm(Nothing)

        ' Restores the pointer value changed at the start. As the final statement, it does not run
        ' if anything above throws.
        Screen6.MousePointer = 0
    End Sub

End Class
