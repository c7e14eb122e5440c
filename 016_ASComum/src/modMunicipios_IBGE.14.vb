' Builds one batch of INSERT statements in the shared string glbSQL that fills MUNICIPIO_IBGE with
' the municipalities of the state looked up by the code "PE", one statement per municipality. The
' state code comes from funRetornaUF once and is kept in the shared field glfCdUF, while the
' country value is requested from funRetornaPais again on every row. The routine only assembles
' text: it executes nothing and returns nothing. A caller must invoke it and then read glbSQL
' before any other routine resets or overwrites that field. Each statement is prefixed by a
' carriage return, and the statements appear in ascending PKID order.
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SUControls

Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' The sub is Private to a Partial module, so only code inside modMunicipios_IBGE can call it,
    ''' in whichever of that module's files the code sits. It takes no arguments and has no return
    ''' value. Its whole output is the side effect on glbSQL and glfCdUF, and both stay set after it
    ''' returns.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_PE()

        ' Clears the shared state code before the lookup. The next line assigns over it in every
        ' case, so a code left behind by an earlier routine never reaches these rows. Whatever
        ' funRetornaUF yields for "PE" is what every row below receives.
        glfCdUF = 0
        ' The state code is read once here and then concatenated into all 185 rows, so every row
        ' in this batch carries the same CD_UF. Changing the abbreviation passed here changes the
        ' state stamped on the whole list, while the PKIDs and names written below stay as they
        ' are.
        glfCdUF = funRetornaUF("PE")
        ' Setting glbSQL to Nothing discards any batch a previous routine left there, so the
        ' result holds only these rows. VB's & and += treat Nothing as no text, which is why the
        ' first += below works without assigning a literal first. Without this reset, the rows
        ' would be appended to the old text.
        glbSQL = Nothing
        ' Each row is prefixed with vbCr, not followed by it. The finished text therefore starts
        ' with a carriage return and ends with the closing parenthesis of the last row, with no
        ' semicolons anywhere. Worked example: if funRetornaPais returned 1 and glfCdUF held 2,
        ' this line would append a CR and then INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO,
        ' CD_PAIS, CD_UF) VALUES (2600054,'Abreu e Lima',1,2).
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600054,'Abreu e Lima'," & funRetornaPais() & "," & glfCdUF & ")"
        ' PKID and name are literals written into the text, while CD_PAIS and CD_UF are spliced in
        ' from the calls on each line. The name sits inside single quotes with no escaping step. A
        ' new name containing an apostrophe has to be written with it doubled ('') or the
        ' statement's quoting breaks.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600104,'Afogados da Ingazeira'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Accented letters such as the â here go into the SQL text unchanged. Nothing in this
        ' routine normalizes or transliterates them, so what gets stored depends on how the
        ' database column and connection handle those characters.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600203,'Afrânio'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600302,'Agrestina'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Names may start with an accented capital, as Água Preta does. This affects only sorting
        ' by name. The rows are kept in PKID order, and the text holds them in exactly the order
        ' they are appended here.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600401,'Água Preta'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The seven-digit PKIDs all begin with 26 and rise strictly from row to row. Keeping that
        ' order makes a missing or repeated code easy to spot when a row is added, and a new
        ' municipality belongs where its PKID fits.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600500,'Águas Belas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600609,'Alagoinha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600708,'Aliança'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600807,'Altinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2600906,'Amaraji'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601003,'Angelim'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The steps between PKIDs are not fixed: 2601003 is followed by 2601052 and then 2601102.
        ' A new row's position cannot be worked out from the spacing of its neighbours, only by
        ' comparing its value with the PKIDs around it.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601052,'Araçoiaba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601102,'Araripina'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601201,'Arcoverde'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601300,'Barra de Guabiraba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601409,'Barreiros'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601508,'Belém de Maria'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Several names share a prefix, such as Belém de Maria and Belém do São Francisco. They
        ' are told apart only by the full quoted text and by their different PKIDs, so prefix
        ' matching on the name would not keep these rows distinct.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601607,'Belém do São Francisco'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601706,'Belo Jardim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601805,'Betânia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2601904,'Bezerros'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602001,'Bodocó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602100,'Bom Conselho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602209,'Bom Jardim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602308,'Bonito'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602407,'Brejão'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602506,'Brejinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602605,'Brejo da Madre de Deus'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602704,'Buenos Aires'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602803,'Buíque'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2602902,'Cabo de Santo Agostinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603009,'Cabrobó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603108,'Cachoeirinha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603207,'Caetés'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603306,'Calçado'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603405,'Calumbi'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603454,'Camaragibe'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603504,'Camocim de São Félix'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603603,'Camutanga'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603702,'Canhotinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603801,'Capoeiras'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603900,'Carnaíba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2603926,'Carnaubeira da Penha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604007,'Carpina'," & funRetornaPais() & "," & glfCdUF & ")"
        ' funRetornaPais() is called again on this line and on every other row, rather than being
        ' read once like the state code. Each row therefore carries whatever that function returns
        ' at the moment its line runs, which means 185 calls for one batch.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604106,'Caruaru'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604155,'Casinhas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604205,'Catende'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604304,'Cedro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604403,'Chã de Alegria'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604502,'Chã Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604601,'Condado'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each row supplies four values in the same order as the column list it repeats: PKID,
        ' NM_MUNICIPIO, CD_PAIS, CD_UF. A row whose values were swapped would put data into the
        ' wrong columns without any error from this code.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604700,'Correntes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604809,'Cortês'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2604908,'Cumaru'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605004,'Cupira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605103,'Custódia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605152,'Dormentes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605202,'Escada'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605301,'Exu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605400,'Feira Nova'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This row, like every other, takes its CD_UF from the single glfCdUF value and its
        ' CD_PAIS from the same call. Giving one row a different state or country would mean
        ' changing that line's expressions, not its literals.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605459,'Fernando de Noronha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605509,'Ferreiros'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605608,'Flores'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605707,'Floresta'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605806,'Frei Miguelinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2605905,'Gameleira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606002,'Garanhuns'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606101,'Glória do Goitá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606200,'Goiana'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606309,'Granito'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606408,'Gravatá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606507,'Iati'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The two spliced values are inserted without quotes, so the database reads them as bare
        ' values rather than strings. Text returned by funRetornaPais or held in glfCdUF would no
        ' longer form a valid statement as written.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606606,'Ibimirim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606705,'Ibirajuba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606804,'Igarassu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2606903,'Iguaracy'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607000,'Inajá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607109,'Ingazeira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607208,'Ipojuca'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607307,'Ipubi'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607406,'Itacuruba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607505,'Itaíba'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Row order follows PKID, not the alphabet. Ilha de Itamaracá (2607604) sits between
        ' Itaíba and Itambé because its code falls there. Re-sorting these lines by name would not
        ' change the rows inserted, but it would break the ascending-PKID order that makes gaps
        ' and duplicates visible.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607604,'Ilha de Itamaracá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607653,'Itambé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607703,'Itapetim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607752,'Itapissuma'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607802,'Itaquitinga'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each statement is a separate piece of text. Nothing here wraps them in a transaction or
        ' checks for existing rows, so what happens when part of the batch fails is decided by
        ' whatever code executes glbSQL.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607901,'Jaboatão dos Guararapes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2607950,'Jaqueira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608008,'Jataúba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608057,'Jatobá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608107,'João Alfredo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608206,'Joaquim Nabuco'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608255,'Jucati'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608305,'Jupi'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608404,'Jurema'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608453,'Lagoa do Carro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608503,'Lagoa de Itaenga'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608602,'Lagoa do Ouro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608701,'Lagoa dos Gatos'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608750,'Lagoa Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608800,'Lajedo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2608909,'Limoeiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609006,'Macaparana'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609105,'Machados'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609154,'Manari'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609204,'Maraial'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Nothing here derives the PKID from the name or the name from the PKID. Correcting one of
        ' them on a line does not change the other.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609303,'Mirandiba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609402,'Moreno'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609501,'Nazaré da Mata'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609600,'Olinda'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609709,'Orobó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609808,'Orocó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2609907,'Ouricuri'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610004,'Palmares'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610103,'Palmeirina'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610202,'Panelas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610301,'Paranatama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610400,'Parnamirim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610509,'Passira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610608,'Paudalho'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Every PKID is an opaque literal that the code never computes, validates or parses. A
        ' mistyped digit would be inserted exactly as written.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610707,'Paulista'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610806,'Pedra'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2610905,'Pesqueira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611002,'Petrolândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611101,'Petrolina'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611200,'Poção'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611309,'Pombos'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611408,'Primavera'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611507,'Quipapá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611533,'Quixaba'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This row is built exactly like all the others. The number of rows, 185, equals the
        ' number of += lines, so adding or removing a municipality means adding or removing
        ' exactly one line.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611606,'Recife'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611705,'Riacho das Almas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611804,'Ribeirão'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2611903,'Rio Formoso'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612000,'Sairé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612109,'Salgadinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612208,'Salgueiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612307,'Saloá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612406,'Sanharó'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Santa Cruz, Santa Cruz da Baixa Verde and Santa Cruz do Capibaribe are three separate
        ' rows with distinct PKIDs: 2612455, 2612471 and 2612505. A lookup by the shortened name
        ' would match more than one of them, so the PKID is the value that tells each apart.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612455,'Santa Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        ' At 25 characters, this is the longest name in the list. The code checks no length, so
        ' NM_MUNICIPIO has to be wide enough for it for this statement to succeed.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612471,'Santa Cruz da Baixa Verde'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612505,'Santa Cruz do Capibaribe'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612554,'Santa Filomena'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612604,'Santa Maria da Boa Vista'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612703,'Santa Maria do Cambucá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612802,'Santa Terezinha'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This line begins the run of names starting with São. The tilde is part of the literal,
        ' and these rows still follow PKID order, from 2612901 up to 2613800.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2612901,'São Benedito do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613008,'São Bento do Una'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613107,'São Caitano'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613206,'São João'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613305,'São Joaquim do Monte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613404,'São José da Coroa Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613503,'São José do Belmonte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613602,'São José do Egito'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613701,'São Lourenço da Mata'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613800,'São Vicente Ferrer'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2613909,'Serra Talhada'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614006,'Serrita'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614105,'Sertânia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614204,'Sirinhaém'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Moreilândia (2614303) appears between Sirinhaém and Solidão because of its PKID rather
        ' than its spelling. Looking for it alphabetically would point to the wrong place in this
        ' list.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614303,'Moreilândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614402,'Solidão'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614501,'Surubim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614600,'Tabira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614709,'Tacaimbó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614808,'Tacaratu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2614857,'Tamandaré'," & funRetornaPais() & "," & glfCdUF & ")"
        ' PKIDs jump from 2614857 to 2615003 here. The gap is simply where the list has no row,
        ' and nothing in the code fills it or checks for it.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615003,'Taquaritinga do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615102,'Terezinha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615201,'Terra Nova'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615300,'Timbaúba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615409,'Toritama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615508,'Tracunhaém'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615607,'Trindade'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Rerunning this routine builds the same text, since every literal is fixed and only the
        ' two spliced values can vary. Whether executing that text twice duplicates rows or is
        ' rejected depends on the constraints of MUNICIPIO_IBGE, not on this code.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615706,'Triunfo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615805,'Tupanatinga'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2615904,'Tuparetama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2616001,'Venturosa'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Vertente do Lério (2616183) and Vertentes (2616209) differ by only a few letters. PKID
        ' order, not spelling, puts Vertente do Lério first.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2616100,'Verdejante'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2616183,'Vertente do Lério'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2616209,'Vertentes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2616308,'Vicência'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2616407,'Vitória de Santo Antão'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This is the last row, and no terminator or trailing line break follows it, so the batch
        ' ends at this closing parenthesis. A row appended after it must keep the vbCr prefix, or
        ' its text would run straight on from this statement.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2616506,'Xexéu'," & funRetornaPais() & "," & glfCdUF & ")"

    End Sub

End Module
