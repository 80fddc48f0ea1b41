Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' The licence dialog of FrmFirmaBearbeiten: company name, user count, groups, places, options
''' and product line as the licence gives them, and the licence key. The licence data are saved
''' to mFirma2012 only when the key entered equals FncFirmaSchluesselNeu of the data entered;
''' otherwise nothing is saved and the dialog stays open.
''' </summary>
Public Class FrmFirmaBearbeitenName

    Private ReadOnly m_symmetric As New FE_SymmetricNamespace.FE_Symmetric

    Private Sub FrmFirmaBearbeitenName_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
    End Sub

    ''' <summary>
    ''' The key the entered licence data call for (the licence year of this version).
    ''' </summary>
    Private Function SchluesselSoll() As String
        Return FncFirmaSchluesselNeu(TxtFirma.Text.Trim, CbFristen.Checked, CInt(UneGRNA.Value), CInt(UneGRJU.Value), CbSpez.Checked,
                                     CInt(UneAnzahl.Value), CInt(UnePlaetzeNA.Value), CInt(UnePlaetzeJU.Value), CbVST.Checked, False,
                                     CbOption4.Checked, UosLinie.ValueList.SelectedIndex, Strings.Right(gSoftware, 4), gSchnittstelle)
    End Function

    ''' <summary>
    ''' Checks the key and saves the licence data. False, with the reason shown, when the name or
    ''' the key is missing or the key does not fit the data.
    ''' </summary>
    Public Function LizenzSpeichern() As Boolean
        If TxtFirma.Text.Trim.Length = 0 Or TxtFirma.Text.ToUpper.Trim = "UNREGISTRIETE VERSION" Then
            MsgBox("Bitte Firmenname und Lizenz eingeben!", vbCritical)
            Return False
        End If
        If TxtSchluessel.Text.Trim.Length = 0 OrElse TxtSchluessel.Text.Trim.ToUpper <> SchluesselSoll() Then
            MsgBox("Der Lizenzschlüssel passt nicht zu den Lizenzangaben!", vbCritical, gSoftwareText)
            Return False
        End If
        Dim strSql As String = "UPDATE mFirma2012 SET FirmaName = @FirmaName, MaxUsers = @MaxUsers, SIEMI = @SIEMI, GRNA = @GRNA, GRJU = @GRJU, " &
            "PlaetzeNA = @PlaetzeNA, PlaetzeJU = @PlaetzeJU, Fristenkontrolle = @Fristenkontrolle, Spezialformulare = @Spezialformulare, " &
            "Option3 = @Option3, Option4 = @Option4, SIEMI_Linie = @SIEMI_Linie WHERE FirmaId = @FirmaId AND Version = @Version"
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                With cmd.Parameters
                    .Add("@FirmaName", SqlDbType.VarChar, 100, "FirmaName").Value = FncText(TxtFirma.Text.Trim)
                    .Add("@MaxUsers", SqlDbType.VarChar, 100, "MaxUsers").Value = m_symmetric.EncryptData("SIEMI", CStr(CInt(UneAnzahl.Value)))
                    .Add("@SIEMI", SqlDbType.Int, 4, "SIEMI").Value = CInt(UneAnzahl.Value)
                    .Add("@GRNA", SqlDbType.Int, 4, "GRNA").Value = CInt(UneGRNA.Value)
                    .Add("@GRJU", SqlDbType.Int, 4, "GRJU").Value = CInt(UneGRJU.Value)
                    .Add("@PlaetzeNA", SqlDbType.Int, 4, "PlaetzeNA").Value = CInt(UnePlaetzeNA.Value)
                    .Add("@PlaetzeJU", SqlDbType.Int, 4, "PlaetzeJU").Value = CInt(UnePlaetzeJU.Value)
                    .Add("@Fristenkontrolle", SqlDbType.Bit, 1, "Fristenkontrolle").Value = CbFristen.Checked
                    .Add("@Spezialformulare", SqlDbType.Bit, 1, "Spezialformulare").Value = CbSpez.Checked
                    .Add("@Option3", SqlDbType.Bit, 1, "Option3").Value = CbVST.Checked
                    .Add("@Option4", SqlDbType.Bit, 1, "Option4").Value = CbOption4.Checked
                    .Add("@SIEMI_Linie", SqlDbType.Int, 4, "SIEMI_Linie").Value = UosLinie.ValueList.SelectedIndex
                    .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Add("@Version", SqlDbType.Int, 4, "Version").Value = CInt(Strings.Right(gSoftware, 4))
                End With
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return True
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Try
            If LizenzSpeichern() Then
                DialogResult = DialogResult.OK
                Close()
            Else
                DialogResult = DialogResult.None
            End If
        Catch ex As Exception
            MsgBox("Lizenz konnte nicht gespeichert werden: " & ex.Message, vbCritical, gSoftwareText)
            DialogResult = DialogResult.None
        End Try
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
