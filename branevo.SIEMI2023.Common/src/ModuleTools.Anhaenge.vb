' Stores attachment files for invoices, pending items and reports in SQL Server, reads them back
' to disk, and copies, moves or looks up the records they belong to. DateiKopieren and
' SqlBlobWrite both use the ExpertPdf merger to place a new PDF behind an existing one, then
' record the result. DateiKopieren records a file-name row in mBelege. SqlBlobWrite records a
' binary row in mAnhangDaten plus a linking row in mAnhang. AnhangKopieren chains SqlBlobRead and
' SqlBlobWrite through the user's Temp folder, which the DelUserTempPath overloads clear. Each
' method that runs SQL opens its own connection from myConnectionString, and caught failures are
' shown in message boxes rather than rethrown.
Imports System.Data.SqlClient
Imports System.Threading

Partial Public Module ModuleTools


    ''' <summary>
    ''' If fileName2 already exists, fileName1 is merged onto its end; otherwise fileName1 is copied
    ''' to fileName2. Returns False when the database statement fails or a failed copy left no file
    ''' at fileName2; a failed merge is shown in a message box and the database step still runs.
    ''' </summary>
    Public Function DateiKopieren(ByVal fileName1 As String, ByVal intNummer As Integer, ByVal fileName2 As String, strArtBeleg As String) As Boolean

        Dim cn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim strSQL As String
        ' The timestamp is taken once, as text, on entry and later passed to the DateTime
        ' parameter @UpdatedDate, so the recorded time is the start of the call, not the moment
        ' the row is written.
        Dim strDate As String = Date.Now
        Dim dblLen As Double

        Dim intMByte As Integer = 0
        ' bolExist records whether fileName2 existed before any work and later chooses between
        ' updating the mBelege row and inserting a new one, even when the merge itself failed.
        Dim bolExist As Boolean = False

        If System.IO.File.Exists(fileName2) Then
            bolExist = True
            ' Merge settings are normal compression and A4 portrait; SqlBlobWrite repeats the same
            ' setup.
            Dim pdfOptions As ExpertPdf.MergePdf.PdfDocumentOptions = New ExpertPdf.MergePdf.PdfDocumentOptions()
            pdfOptions.PdfCompressionLevel = ExpertPdf.MergePdf.PDFCompressionLevel.NORMAL_COMPRESSION
            pdfOptions.PdfPageSize = ExpertPdf.MergePdf.PdfPageSize.A4
            pdfOptions.PdfPageOrientation = ExpertPdf.MergePdf.PDFPageOrientation.Portrait
            Dim pdfMerge As ExpertPdf.MergePdf.PDFMerge = New ExpertPdf.MergePdf.PDFMerge(pdfOptions)
            pdfMerge.DocumentInfo.AuthorName = "SIEMI Branevo AG"
            pdfMerge.DocumentInfo.CreatedDate = Date.Today
            pdfMerge.LicenseKey = "<EXPERTPDF_LICENSE_KEY>"

            Try

                ' The order of the appends sets the page order: pages already at fileName2 come
                ' first and fileName1's pages follow.
                pdfMerge.AppendPDFFile(fileName2)
                pdfMerge.AppendPDFFile(fileName1)

                ' The target is deleted and the merge saved under the same name. An IOException
                ' here (file open or read-only) is only reported, and whether a file remains at
                ' fileName2 afterwards decides the result at the existence check further down.
                If System.IO.File.Exists(fileName2) Then
                    Try
                        System.IO.File.Delete(fileName2)
                        pdfMerge.SaveMergedPDFToFile(fileName2)
                    Catch ex As System.IO.IOException
                        MsgBox(fileName2 & " ist offen oder schreibgeschützt und kann nicht überschrieben werden!", MsgBoxStyle.Critical, "TAX SOFTware")
                    End Try
                Else
                    pdfMerge.SaveMergedPDFToFile(fileName2)
                End If
            Catch ex As Exception
                ' Any other merge failure is reported but does not end the method; the database
                ' step then runs on whatever file is at fileName2.
                MsgBox("Fehler beim Zusammenfügen der Dateien! " & ex.Message, MsgBoxStyle.Critical, "TAX SOFTware")
            End Try
            pdfMerge = Nothing
            pdfOptions = Nothing
        Else
            Try
                System.IO.File.Copy(fileName1, fileName2)
            Catch ex As Exception
                MsgBox("Fehler beim Kopieren der Dateien! " & fileName1 & " nach " & fileName2 & "!" & ex.Message, MsgBoxStyle.Critical, "TAX SOFTware")
            End Try
        End If

        ' Only the last path segment is stored as DateiName, e.g. C:\Data\Belege\R_17.pdf becomes
        ' R_17.pdf, so the update below matches rows by bare file name whatever the folder.
        Dim myDateiName() As String = Split(fileName2, "\")
        Dim strFileName As String = myDateiName(myDateiName.Length - 1)
        If Not System.IO.File.Exists(fileName2) Then Return False
        dblLen = My.Computer.FileSystem.GetFileInfo(fileName2).Length
        ' Bytes are divided by 1024 and converted to Integer with banker's rounding: 1536 bytes
        ' gives 1.5 and becomes 2, while 2560 bytes gives 2.5 and also becomes 2.
        intMByte = dblLen / 1024

        cn.ConnectionString = myConnectionString
        cn.Open()
        ' For an existing target, the row for this file name gets the new size, user and time,
        ' DateiNameUrsprung becomes the fixed text Diverse, and reference and description are
        ' reset to empty strings; intNummer and strArtBeleg play no part on this path.
        If bolExist Then
            strSQL = "Update mBelege Set DateiNameUrsprung = @DateiNameUrsprung, "
            strSQL = strSQL & "ReferenzNummer =  @ReferenzNummer, "
            strSQL = strSQL & "Beschreibung =  @Beschreibung, "
            strSQL = strSQL & "MByte = @MByte, "
            strSQL = strSQL & "Updatedby =  @Updatedby, "
            strSQL = strSQL & "UpdatedDate = @UpdatedDate "
            strSQL = strSQL & "Where DateiName =  @DateiName"
            Try
                cmd.Connection = cn
                cmd.CommandText = strSQL
                cmd.Parameters.Add("@DateiName", SqlDbType.VarChar, 200, "DateiName").Value = strFileName
                cmd.Parameters.Add("@DateiNameUrsprung", SqlDbType.VarChar, 200, "DateiName").Value = "Diverse"
                cmd.Parameters.Add("@ReferenzNummer", SqlDbType.VarChar, 20, "ReferenzNummer").Value = ""
                cmd.Parameters.Add("@Beschreibung", SqlDbType.VarChar, 200, "Beschreibung").Value = ""
                cmd.Parameters.Add("@MByte", SqlDbType.Int, 4, "MByte").Value = intMByte
                cmd.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDate
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cn.Close()
                cn.Dispose()
            Catch ex As System.Data.SqlClient.SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                cmd.Dispose()
                cn.Close()
                cn.Dispose()
                Return False
            End Try
        Else
            ' Insert
            strSQL = "INSERT INTO mBelege (DateiName,DateiNameUrsprung, RapporteId, Fakturennummer, ReferenzNummer, Beschreibung, MByte, PendenzenListeId, Updatedby, UpdatedDate) "
            strSQL = strSQL & "VALUES (@DateiName, @DateiNameUrsprung, @RapporteId, @Fakturennummer, @ReferenzNummer, @Beschreibung, @MByte, @PendenzenListeId, @Updatedby, @UpdatedDate)"

            Try
                cmd.Connection = cn
                cmd.CommandText = strSQL
                cmd.Parameters.Add("@DateiName", SqlDbType.VarChar, 200, "DateiName").Value = strFileName
                cmd.Parameters.Add("@DateiNameUrsprung", SqlDbType.VarChar, 200, "DateiName").Value = fileName1
                ' strArtBeleg routes intNummer into exactly one of three columns and writes 0 to
                ' the other two: F fills Fakturennummer, P fills PendenzenListeId, and any other
                ' value, including an empty string, fills RapporteId. For example intNummer 42
                ' with P gives RapporteId 0, PendenzenListeId 42, Fakturennummer 0.
                If strArtBeleg = "F" Then
                    cmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = 0
                    cmd.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = 0
                    cmd.Parameters.Add("@Fakturennummer", SqlDbType.Int, 4, "Fakturennummer").Value = intNummer
                ElseIf strArtBeleg = "P" Then
                    cmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = 0
                    cmd.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = intNummer
                    cmd.Parameters.Add("@Fakturennummer", SqlDbType.Int, 4, "Fakturennummer").Value = 0
                Else
                    cmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intNummer
                    cmd.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = 0
                    cmd.Parameters.Add("@Fakturennummer", SqlDbType.Int, 4, "Fakturennummer").Value = 0
                End If
                cmd.Parameters.Add("@ReferenzNummer", SqlDbType.VarChar, 20, "ReferenzNummer").Value = ""
                cmd.Parameters.Add("@Beschreibung", SqlDbType.VarChar, 200, "Beschreibung").Value = ""
                cmd.Parameters.Add("@MByte", SqlDbType.Int, 4, "MByte").Value = intMByte
                cmd.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDate
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                cn.Close()
                cn.Dispose()
            Catch ex As System.Data.SqlClient.SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                cmd.Dispose()
                cn.Close()
                cn.Dispose()
                Return False
            End Try

        End If
        Return True
    End Function

    ''' <summary>
    ''' Stores an attachment as binary data. With a non-blank fileName2 it merges fileName2 then
    ''' fileName1 into a PDF in the user's Temp folder and stores that; otherwise it stores
    ''' fileName1 unchanged. The bytes go into mAnhangDaten first, and the new identity links the
    ''' mAnhang row, whose number column is chosen by strArtBeleg as in DateiKopieren. Returns False
    ''' on a failed merge, a file over 2147483647 bytes or a SQL error; a failure in the second
    ''' insert leaves the mAnhangDaten row already written.
    ''' </summary>
    Public Function SqlBlobWrite(ByVal fileName1 As String, ByVal intNummer As Integer, ByVal fileName2 As String, strArtBeleg As String) As Boolean
        Dim cn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim strSQL As String
        Dim intAnhangDatenId As Integer
        Dim strDate As String = Date.Now
        Dim dblLen As Double
        Dim arrPath() As String
        Dim arrFileExtension() As String
        Dim strDataFileName As String
        Dim strFileExtension As String
        Dim intMByte As Integer = 0
        Dim strPfadName As String = ""
        Dim strRawDataFileName As String = ""
        Dim strUserPath As String
        intAnhangDatenId = 0

        ' A fileName2 made only of spaces counts as no second file and takes the store-as-is
        ' branch.
        If fileName2.Trim.Length > 0 Then
            strUserPath = GetUserDataPath()
            strPfadName = strUserPath
            ' The temp name comes from type and number: F with 42 gives Temp\Div_Re_42.pdf, P
            ' gives Pendenz_42.pdf and anything else Beleg_42.pdf. The prefix overload of
            ' DelUserTempPath can remove these by their prefix.
            If strArtBeleg = "F" Then
                strPfadName = strPfadName & "Temp\" & "Div_Re_" & intNummer & ".pdf"
            ElseIf strArtBeleg = "P" Then
                strPfadName = strPfadName & "Temp\" & "Pendenz_" & intNummer & ".pdf"
            Else
                strPfadName = strPfadName & "Temp\" & "Beleg_" & intNummer & ".pdf"
            End If

            Dim pdfOptions As ExpertPdf.MergePdf.PdfDocumentOptions = New ExpertPdf.MergePdf.PdfDocumentOptions()
            pdfOptions.PdfCompressionLevel = ExpertPdf.MergePdf.PDFCompressionLevel.NORMAL_COMPRESSION
            pdfOptions.PdfPageSize = ExpertPdf.MergePdf.PdfPageSize.A4
            pdfOptions.PdfPageOrientation = ExpertPdf.MergePdf.PDFPageOrientation.Portrait
            Dim pdfMerge As ExpertPdf.MergePdf.PDFMerge = New ExpertPdf.MergePdf.PDFMerge(pdfOptions)
            pdfMerge.DocumentInfo.AuthorName = "SIEMI Branevo AG"
            pdfMerge.DocumentInfo.CreatedDate = Date.Today
            pdfMerge.LicenseKey = "<EXPERTPDF_LICENSE_KEY>"

            Try

                pdfMerge.AppendPDFFile(fileName2)
                pdfMerge.AppendPDFFile(fileName1)

                ' An earlier temp file of the same name is replaced. If its deletion throws,
                ' execution continues and that older file is stored. If it was deleted but the
                ' save failed, no file remains and the method returns False.
                If System.IO.File.Exists(strPfadName) Then
                    Try
                        System.IO.File.Delete(strPfadName)
                        pdfMerge.SaveMergedPDFToFile(strPfadName)
                    Catch ex As System.IO.IOException
                        MsgBox(strPfadName & " ist offen oder schreibgeschützt und kann nicht überschrieben werden!", MsgBoxStyle.Critical, "TAX SOFTware")
                        If Not System.IO.File.Exists(strPfadName) Then Return False
                    End Try
                Else
                    pdfMerge.SaveMergedPDFToFile(strPfadName)
                End If
                strRawDataFileName = strPfadName
            Catch ex As Exception
                ' Unlike DateiKopieren, any other merge failure ends the method with False before
                ' anything reaches the database.
                MsgBox("Fehler beim Zusammenfügen der Dateien! " & ex.Message, MsgBoxStyle.Critical, "TAX SOFTware")
                Return False
            End Try
            pdfMerge = Nothing
            pdfOptions = Nothing
        Else
            ' Without a second file, the original is stored as-is and keeps its own name as
            ' DateiName.
            strRawDataFileName = fileName1

        End If


        ' The size is read before the limit check; 2147483647 is Integer.MaxValue, the largest
        ' length the Integer-sized byte array and parameter below can describe.
        dblLen = My.Computer.FileSystem.GetFileInfo(strRawDataFileName).Length
        intMByte = dblLen / 1024

        If dblLen > 2147483647 Then
            MsgBox("Die Grösse der Datei darf max. 2 GB betragen!", MsgBoxStyle.Information, "SIEMI")
            Return False
        End If

        ' The stored DateiName is the last path segment, and Art is the text after the last dot,
        ' e.g. Pendenz_42.pdf gives pdf and archive.tar.gz gives gz. A name without a dot yields
        ' the whole name as Art.
        arrPath = Split(strRawDataFileName, "\")
        If arrPath.Length > 0 Then
            strDataFileName = arrPath(arrPath.Length - 1)
        Else
            strDataFileName = ""
        End If
        arrFileExtension = Split(strDataFileName, ".")
        If arrFileExtension.Length > 0 Then
            strFileExtension = arrFileExtension(arrFileExtension.Length - 1)
        Else
            strFileExtension = ""
        End If

        cn.ConnectionString = myConnectionString
        cn.Open()

        ' Both statements run in one batch, so SCOPE_IDENTITY returns the identity created by this
        ' insert; ExecuteScalar hands it back as a decimal, which is converted to Integer on
        ' assignment.
        strSQL = "INSERT INTO mAnhangDaten (Art, Datei) VALUES (@Art, @Datei); SELECT SCOPE_IDENTITY() AS Id"
        Try
            Dim strFileName As String = strRawDataFileName
            ' The whole file is loaded into memory at once and sent as a single Image parameter
            ' sized to its byte count.
            Dim d() As Byte = System.IO.File.ReadAllBytes(strFileName)

            cmd.Connection = cn
            cmd.CommandText = strSQL
            cmd.Parameters.Add("@Art", SqlDbType.VarChar, 10, "Art").Value = strFileExtension
            cmd.Parameters.Add("@Datei", SqlDbType.Image, d.Length).Value = d

            intAnhangDatenId = cmd.ExecuteScalar
            cmd.Dispose()
        Catch ex As System.Data.SqlClient.SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
            Return False
        End Try

        strSQL = "INSERT INTO mAnhang (AnhangDatenId, DateiName, RapporteId, Fakturennummer, ReferenzNummer, Beschreibung, MByte, PendenzenListeId, Updatedby, UpdatedDate) "
        strSQL = strSQL & "VALUES (@AnhangDatenId, @DateiName, @RapporteId, @Fakturennummer, @ReferenzNummer, @Beschreibung, @MByte, @PendenzenListeId, @Updatedby, @UpdatedDate)"
        Try
            ' The same command object is reused, so the earlier @Art and @Datei parameters stay in
            ' its collection; a parameter added here must not reuse those names.
            cmd.Connection = cn
            cmd.CommandText = strSQL
            cmd.Parameters.Add("@AnhangDatenId", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
            cmd.Parameters.Add("@DateiName", SqlDbType.VarChar, 200, "DateiName").Value = strDataFileName
            If strArtBeleg = "F" Then
                cmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = 0
                cmd.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = 0
                cmd.Parameters.Add("@Fakturennummer", SqlDbType.Int, 4, "Fakturennummer").Value = intNummer
            ElseIf strArtBeleg = "P" Then
                cmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = 0
                cmd.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = intNummer
                cmd.Parameters.Add("@Fakturennummer", SqlDbType.Int, 4, "Fakturennummer").Value = 0
            Else
                cmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intNummer
                cmd.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = 0
                cmd.Parameters.Add("@Fakturennummer", SqlDbType.Int, 4, "Fakturennummer").Value = 0
            End If
            cmd.Parameters.Add("@ReferenzNummer", SqlDbType.VarChar, 20, "ReferenzNummer").Value = ""
            cmd.Parameters.Add("@Beschreibung", SqlDbType.VarChar, 200, "Beschreibung").Value = ""
            cmd.Parameters.Add("@MByte", SqlDbType.Int, 4, "MByte").Value = intMByte
            cmd.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
            cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDate
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        Catch ex As System.Data.SqlClient.SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
            Return False
        End Try
        Return True

    End Function


    ''' <summary>
    ''' Writes the blob stored under dataId in mAnhangDaten to fileName and, when bolAnzeigen is
    ''' True, opens it. An existing file is deleted first; if that deletion fails silently and the
    ''' file remains, only a warning is shown and nothing is read.
    ''' </summary>
    Public Sub SqlBlobRead(ByVal dataId As Integer, ByVal fileName As String, bolAnzeigen As Boolean)

        Dim cn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim strSQL As String
        Dim strFileName As String = fileName

        If System.IO.File.Exists(strFileName) = True Then
            Try
                System.IO.File.Delete(strFileName)
            Catch ex As System.IO.IOException
            End Try
        End If

        If System.IO.File.Exists(strFileName) = True Then
            MsgBox("Datei " & strFileName & " bereits vorhanden und kann nicht überschrieben werden!", MsgBoxStyle.Exclamation, "SIEMI")
        Else
            'Lese Datei als Image
            strSQL = "SELECT Datei from mAnhangDaten where AnhangDatenId = @AnhangDatenId "

            ' ADO.Net
            cn.ConnectionString = myConnectionString
            cn.Open()

            Dim stream As System.IO.FileStream
            Dim dr As SqlDataReader
            Dim startIndex As Long = 0
            Dim retBtes As Long
            ' buffer(65535) declares indexes 0 to 65535, i.e. 65536 bytes, matching the chunk
            ' length passed to GetBytes and the FileStream buffer size.
            Dim buffer(65535) As Byte

            Try
                cmd.Connection = cn
                cmd.CommandText = strSQL
                cmd.Parameters.Add("@AnhangDatenId", SqlDbType.Int, 4, "AnhangDatenId").Value = dataId

                dr = cmd.ExecuteReader()
                ' Chunks are fetched from offset startIndex until GetBytes returns 0: a
                ' 150000-byte blob arrives as 65536, 65536 and 18928 bytes, then a fourth call
                ' returns 0 and ends the loop. When no row matches, no file is created, and the
                ' display branch reports that.
                While dr.Read()
                    stream = New System.IO.FileStream(strFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None, 65536)
                    Try
                        Do
                            retBtes = dr.GetBytes(0, startIndex, buffer, 0, 65536)
                            If retBtes > 0 Then
                                stream.Write(buffer, 0, retBtes)
                                startIndex += retBtes
                            End If
                        Loop While retBtes > 0
                    Finally
                        If stream IsNot Nothing Then
                            stream.Dispose()
                        End If
                    End Try
                End While
                dr.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try

            If bolAnzeigen = True Then
                If System.IO.File.Exists(strFileName) Then
                    ' Process.Start with a document path opens it in the application associated
                    ' with its file type.
                    System.Diagnostics.Process.Start(strFileName)
                Else
                    MsgBox("Datei konnte nicht gelesen werden!", MsgBoxStyle.Exclamation, "SIEMI")
                End If
            End If
        End If
        cmd.Dispose()
        cn.Close()

    End Sub

    ''' <summary>
    ''' Copies the attachment of record intRapIdVon to intRapIdNach by reading its blob into the
    ''' user's Temp folder and storing it again with SqlBlobWrite, so the target gets its own
    ''' mAnhangDaten and mAnhang rows. strArt is passed as the record type to both the lookup and
    ''' the write. Returns True when there is nothing to copy, and False when either id is not
    ''' positive or the write fails.
    ''' </summary>
    Public Function AnhangKopieren(ByVal intRapIdVon As Integer, intRapIdNach As Integer, strArt As String) As Boolean


        Dim strDateiName As String

        Dim strAnhangData As String
        Dim intAnhangId As Integer
        Dim bolWenigerAlsMaxVersucheErreicht As Boolean

        bolWenigerAlsMaxVersucheErreicht = True

        If intRapIdVon > 0 And intRapIdNach > 0 Then
            'Lese DataId
            strAnhangData = AnhangDatenLesen(intRapIdVon, strArt)
            ' The lookup result is split at the semicolon into file name and data id, e.g.
            ' Beleg_42.pdf;17 gives name Beleg_42.pdf and id 17, the id text being converted to
            ' Integer; an empty result means no attachment.
            If strAnhangData.Trim.Length > 0 Then
                Dim ArrAnhangData() As String = Split(strAnhangData, ";")
                strDateiName = ArrAnhangData(0)
                intAnhangId = ArrAnhangData(1)
            Else
                strDateiName = ""
                intAnhangId = 0
            End If

            Dim strUserPath As String
            If intAnhangId > 0 Then
                ' Blob lesen 
                strUserPath = GetUserDataPath()
                strUserPath = strUserPath & "Temp\" & strDateiName
                ' The file is written to Temp under its stored name without being opened. That
                ' path then goes to SqlBlobWrite with an empty fileName2, so it is stored as-is
                ' without merging.
                SqlBlobRead(intAnhangId, strUserPath, False)
                'Lesen des Anhangs als Blob

            Else
                ' A source record without an attachment counts as success.
                Return True
            End If

            ' Wieder in DB schreiben

            If Not SqlBlobWrite(strUserPath, intRapIdNach, "", strArt) Then bolWenigerAlsMaxVersucheErreicht = False
        Else
            bolWenigerAlsMaxVersucheErreicht = False
        End If

        Return bolWenigerAlsMaxVersucheErreicht

    End Function
    ''' <summary>
    ''' Moves every attachment of one report to another by rewriting RapporteId in mAnhang with a
    ''' single UPDATE; unlike AnhangKopieren it keeps the existing rows and blobs. Only strArt R is
    ''' handled; any other type returns False without touching the database. Zero matching rows
    ''' still returns True.
    ''' </summary>
    Public Function AnhangVerschieben(ByVal intRapIdVon As Integer, intRapIdNach As Integer, strArt As String) As Boolean


        Dim strSQL As String

        If strArt = "R" Then
            strSQL = "Update mAnhang set  RapporteId = @RapporteId1 where RapporteId = @RapporteId2 "
        Else
            Return False
        End If

        Dim cn As New SqlConnection
        Dim cmd As New SqlCommand
        Try
            cn.ConnectionString = myConnectionString
            cn.Open()
            cmd.Connection = cn
            cmd.CommandText = strSQL
            cmd.Parameters.Add("@RapporteId1", SqlDbType.Int, 4, "RapporteId").Value = intRapIdNach
            cmd.Parameters.Add("@RapporteId2", SqlDbType.Int, 4, "RapporteId").Value = intRapIdVon
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            cn.Close()
        Catch ex As System.Data.SqlClient.SqlException
            MsgBox("Fehler beim Updaten des Anhangs der Leistung: " & intRapIdVon & " " & ex.Message)
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Empties the user's Temp folder by deleting it recursively, waiting until it is gone and
    ''' creating it again; if the folder does not exist at the start, it is not created.
    ''' </summary>
    Public Sub DelUserTempPath()

        Dim strUserTempPath As String
        strUserTempPath = GetUserDataPath() & "Temp\"

        If System.IO.Directory.Exists(strUserTempPath) Then
            Try
                System.IO.Directory.Delete(strUserTempPath, True)

                ' warten Sie x Sekunden, damit das Löschvorhaben abgeschlossen werden kann
                For n As Integer = 1 To 10
                    ' Polls 10 times, sleeping 250 ms whenever the folder still exists, so the
                    ' wait is at most about 2.5 seconds; CreateDirectory runs afterwards either
                    ' way.
                    If System.IO.Directory.Exists(strUserTempPath) Then
                        Thread.Sleep(250)
                    End If
                Next

                ' jetzt "erneut" erstellen
                System.IO.Directory.CreateDirectory(strUserTempPath)

            Catch ex As System.IO.IOException
                MsgBox("Fehler beim Löschen des temporären Verzeichnisses " & strUserTempPath & "!", MsgBoxStyle.Critical, gSoftware)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Deletes only top-level files in the user's Temp folder whose names begin with strFenster,
    ''' e.g. prefix Pendenz_ removes Pendenz_42.pdf but not Beleg_42.pdf; subfolders are not
    ''' touched.
    ''' </summary>
    Public Sub DelUserTempPath(ByVal strFenster As String)

        Dim strUserTempPath As String
        Dim strDateiName As String = ""
        strUserTempPath = GetUserDataPath() & "Temp\"

        If System.IO.Directory.Exists(strUserTempPath) Then
            Try
                For Each fi As System.IO.FileInfo In New System.IO.DirectoryInfo(strUserTempPath).GetFiles
                    ' Mid returns the first strFenster.Length characters, or the whole name if it
                    ' is shorter, so shorter names never match; an empty prefix yields an empty
                    ' string for every name and so matches every file.
                    If Mid(fi.Name, 1, strFenster.Length) = strFenster Then
                        strDateiName = strUserTempPath & fi.Name
                        Try
                            ' A file that is open elsewhere is skipped silently and the loop moves
                            ' on to the next one.
                            System.IO.File.Delete(strDateiName)
                        Catch ex As System.IO.IOException

                        End Try
                    End If
                Next

            Catch ex As NotImplementedException
                MsgBox("Fehler beim Löschen der Auswertungsdatei " & strDateiName & "!", MsgBoxStyle.Critical, gSoftware)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Finds the RapporteId of the mRapporte row matching report number, employee, date, project,
    ''' service and quantity. It returns 0 when nothing matches.
    ''' </summary>
    Public Function RapporteIdLesen(ByVal intRapNr As Integer, intMitarbeiterId As Integer, dtRapDat As Date, intProjekteId As Integer, intLeistungenId As Integer, dblAnzahl As Double, strKommentar As String) As Integer

        Dim strSQL As String
        Dim myRapId As Integer = 0
        Dim myCount As Integer = 0

        Dim cn As New SqlConnection
        Dim cmd As New SqlCommand

        cn.ConnectionString = myConnectionString
        cn.Open()

        '' Lesen mRapportID
        strSQL = "SELECT RapporteId from mRapporte where RapporteNummer = @RapporteNummer "
        strSQL += " AND MitarbeiterId = @MitarbeiterId "
        strSQL += " AND RapporteDatum = @RapporteDatum "
        strSQL += " AND ProjekteId = @ProjekteId "
        strSQL += " AND LeistungenId = @LeistungenId "
        ' Anzahl is compared as a float with exact equality and RapporteDatum as a full date and
        ' time, so both must equal the stored values exactly for a row to match.
        strSQL += " AND Anzahl = @Anzahl "

        Try
            cmd.Connection = cn
            cmd.CommandText = strSQL
            cmd.Parameters.Add("@RapporteNummer", SqlDbType.Int, 4, "RapporteNummer").Value = intRapNr
            cmd.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
            cmd.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dtRapDat
            cmd.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
            cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
            cmd.Parameters.Add("@Anzahl", SqlDbType.Float, 8, "Anzahl").Value = dblAnzahl

            Dim dr As SqlDataReader
            dr = cmd.ExecuteReader()
            ' Every matching row is read; the id of the last one is kept, and the count feeds the
            ' ambiguity warning below.
            While dr.Read
                myRapId = dr.GetValue(0)
                myCount += 1
            End While
            dr.Close()
        Catch ex As System.Data.SqlClient.SqlException
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
        cmd.Dispose()
        cn.Close()

        ' Several matches still return an id, only with a warning to check the attachments.
        If myCount > 1 Then
            MsgBox("Leistung nicht eindeutig! " & vbCr & "Bitte Anhänge kontrollieren!", MsgBoxStyle.Critical, "SIEMI")
        End If

        Return myRapId

    End Function

End Module
