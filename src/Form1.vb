' Converts an XML price list into a DAO database. The user picks an XML file, which is read into
' two identical DataSets, and then a target .ADB path, to which a template database and its
' companion .CAP file are copied. Each Prodotto row becomes one new UNITARI record, with its unit,
' descriptions and price found by linear scans of the unitaDiMisura, prdDescrizione and
' prdQuotazione tables. The number of dots in prdId sets the level, which decides the code and
' description fields written. A level-2 code is carried forward as the parent for deeper rows, so
' rows must come parent before child.
Imports DAO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Elemento_db As Integer
        Dim Dec_db As Integer
        Dim Percorso_db As String

        Me.OpenFileDialog1.DefaultExt = "Xml"
        Me.OpenFileDialog1.Filter = "Progetti Xml (*.Xml)|*.Xml"
        Me.OpenFileDialog1.Title = "Apri - Prezzario SIX"
        Me.OpenFileDialog1.FileName = ""
        Me.OpenFileDialog1.ShowDialog()
        ' FileName is cleared just before the dialog opens, so an empty name here means the user
        ' cancelled.
        If Me.OpenFileDialog1.FileName = "" Then Exit Sub

        ' Both DataSets load the same file: ds supplies the Prodotto rows being walked and ds1 the
        ' lookup tables scanned for each row.
        Dim ds As New DataSet
        Dim ds1 As New DataSet

        ds.ReadXml(Me.OpenFileDialog1.FileName)
        ds1.ReadXml(Me.OpenFileDialog1.FileName)

        Dim i As Integer
        Dim valore As Double
        Dim unitaMisura As String
        Dim tipodb As Database
        Dim apriricerca As Recordset
        Dim appo As TableDef

        Dim codicePadre, Prezzo_db As String
        Dim sicurezza As Double

        ' Every export starts from this blank template in the program folder, copied over the
        ' chosen path.
        Dim Vuoto As String = System.Windows.Forms.Application.StartupPath + "\" + "Vuoto.adb"

        Me.SaveFileDialog1.DefaultExt = "ADB"
        Me.SaveFileDialog1.AddExtension = True
        Me.SaveFileDialog1.Filter = "Progetti Prezzario ACR Win (*.ADB)|*.ADB"
        Me.SaveFileDialog1.Title = "Percorso File"

        If Me.SaveFileDialog1.ShowDialog <> DialogResult.Cancel Then

            Percorso_db = Me.SaveFileDialog1.FileName

            FileCopy(Vuoto, Percorso_db)

            ' The .CAP name swaps the last three characters of the chosen path, so
            ' "C:\p\prezzi.ADB" becomes "C:\p\prezzi.CAP"; this relies on a three-character
            ' extension, which DefaultExt and AddExtension supply.
            FileCopy(System.Windows.Forms.Application.StartupPath + "\" + "Vuoto.cap", Percorso_db.Substring(0, Percorso_db.Length - 3) + "CAP")

            ' Opens the freshly copied file through the engine shared in UpgradeSupport.
            tipodb = DAODBEngine_definst.OpenDatabase(Percorso_db)

            Try
                appo = tipodb.TableDefs.Item("UNITARI")

                apriricerca = tipodb.OpenRecordset("UNITARI", RecordsetTypeEnum.dbOpenDynaset)

                ' Maximum is the last row index, matching the guard below that stops the bar
                ' there.
                Me.ProgressBar1.Maximum = ds.Tables("Prodotto").Rows.Count - 1

                Dim h, w As Integer


                For i = 0 To ds.Tables("Prodotto").Rows.Count - 1

                    ' Elemento_db starts at 0, so records are numbered 1, 2, 3… into the posi
                    ' field.
                    Elemento_db = Elemento_db + 1

                    Dim codice As String
                    codice = ds.Tables("Prodotto").Rows(i).Item("prdId")

                    Dim capitoli
                    ' capitoli counts the dots: "01.A02.003" splits into three parts, upper bound
                    ' 2, so the row is treated as level 2.
                    capitoli = Microsoft.VisualBasic.Split(codice, ".").GetUpperBound(0)

                    apriricerca.AddNew()
                    apriricerca.Fields("codice").Value = ds.Tables("Prodotto").Rows(i).Item("prdId")

                    ' Every record is written with the same gruppo value.
                    apriricerca.Fields("gruppo").Value = "3"

                    If ds.Tables("Prodotto").Rows(i).Item("unitaDiMisuraId") IsNot DBNull.Value Then
                        unitaMisura = ""
                        Dec_db = 0
                        ' When several units match, the last one wins; when none matches, both stay empty.
                        For h = 0 To ds1.Tables("unitaDiMisura").Rows.Count - 1
                            If ds1.Tables("unitaDiMisura").Rows(h).Item("unitaDiMisuraId") = ds.Tables("Prodotto").Rows(i).Item("unitaDiMisuraId") Then
                                If ds1.Tables("unitaDiMisura").Rows(h).Item("Simbolo") Is DBNull.Value Then
                                    unitaMisura = ""
                                Else
                                    unitaMisura = ds1.Tables("unitaDiMisura").Rows(h).Item("Simbolo")
                                End If
                                If ds1.Tables("unitaDiMisura").Rows(h).Item("Decimali") Is DBNull.Value Then
                                    Dec_db = 0
                                Else
                                    Dec_db = ds1.Tables("unitaDiMisura").Rows(h).Item("Decimali")
                                End If
                            End If
                        Next
                    Else
                        unitaMisura = ""
                        Dec_db = 0
                    End If

                    Dim breve As String
                    Dim estesa As String

                    breve = ""
                    estesa = ""

                    ' Descriptions match on prodotto_id, the row key, not prdId. A later matching
                    ' row overwrites earlier text, but a null field keeps what was found before.
                    For w = 0 To ds1.Tables("prdDescrizione").Rows.Count - 1
                        If ds1.Tables("prdDescrizione").Rows(w).Item("prodotto_id") = ds.Tables("Prodotto").Rows(i).Item("prodotto_Id") Then
                            If ds1.Tables("prdDescrizione").Rows(w).Item("Breve") IsNot DBNull.Value Then
                                breve = ds1.Tables("prdDescrizione").Rows(w).Item("Breve")
                            End If
                            If ds1.Tables("prdDescrizione").Rows(w).Item("Estesa") IsNot DBNull.Value Then
                                estesa = ds1.Tables("prdDescrizione").Rows(w).Item("Estesa")
                            End If
                        End If
                    Next

                    ' Levels 0 to 2 store the row's own code in numele. Levels 3 and deeper store
                    ' the most recent level-2 code met earlier in row order, which stays Nothing
                    ' if none came first.
                    Select Case capitoli
                        Case 0
                            apriricerca.Fields("numele").Value = ds.Tables("Prodotto").Rows(i).Item("prdId")

                            ' Mid returns the whole string when it is shorter than the length, so
                            ' descris1 holds at most 200 characters and descriu1 at most 40.
                            apriricerca.Fields("descris1").Value = Mid(breve, 1, 200)
                            apriricerca.Fields("descric1").Value = breve
                            apriricerca.Fields("descriu1").Value = Mid(breve, 1, 40)

                        Case 1
                            apriricerca.Fields("numele").Value = ds.Tables("Prodotto").Rows(i).Item("prdId")

                            apriricerca.Fields("descris1").Value = Mid(breve, 1, 200)
                            apriricerca.Fields("descric1").Value = breve
                            apriricerca.Fields("descriu1").Value = Mid(breve, 1, 40)

                        Case 2
                            apriricerca.Fields("numele").Value = ds.Tables("Prodotto").Rows(i).Item("prdId")
                            codicePadre = ds.Tables("Prodotto").Rows(i).Item("prdId")

                            apriricerca.Fields("descris1").Value = Mid(breve, 1, 200)
                            apriricerca.Fields("descric1").Value = breve
                            apriricerca.Fields("descriu1").Value = Mid(breve, 1, 40)

                        Case 3
                            apriricerca.Fields("numele").Value = codicePadre

                            apriricerca.Fields("descris1").Value = Mid(breve, 1, 200)
                            ' At level 3 the full description is the short text, a line break,
                            ' then the long text, even when the long text is empty.
                            apriricerca.Fields("descric1").Value = breve + vbCrLf + estesa
                            apriricerca.Fields("descriu1").Value = Mid(breve, 1, 40)

                        Case Is >= 4
                            apriricerca.Fields("numele").Value = codicePadre

                            apriricerca.Fields("descris1").Value = breve
                            ' A long text under five characters, such as "n.d.", is treated as
                            ' missing and the short text is used instead.
                            If estesa = "" Or estesa.Length < 5 Then
                                apriricerca.Fields("descric1").Value = breve
                            Else
                                apriricerca.Fields("descric1").Value = estesa
                            End If
                            apriricerca.Fields("descriu1").Value = Mid(breve, 1, 40)

                    End Select

                    Dim prezzo As String

                    ' A product with no quotation row is stored with price "0".
                    prezzo = "0"

                    For w = 0 To ds1.Tables("prdQuotazione").Rows.Count - 1
                        If ds1.Tables("prdQuotazione").Rows(w).Item("prodotto_id") = ds.Tables("Prodotto").Rows(i).Item("prodotto_Id") Then
                            ' When several quotations match, the last one in the table is the one
                            ' kept.
                            prezzo = ds1.Tables("prdQuotazione").Rows(w).Item("Valore")
                        End If
                    Next

                    If ds.Tables("Prodotto").Rows(i).Item("onereSicurezza") Is DBNull.Value Then
                        sicurezza = 0
                    Else
                        ' Val reads leading numeric text with "." as the decimal point whatever
                        ' the culture, so "4.5" gives 4.5 and non-numeric text gives 0.
                        sicurezza = Val(ds.Tables("Prodotto").Rows(i).Item("onereSicurezza"))
                    End If

                    If ds.Tables("Prodotto").Rows(i).Item("incidenzaManodopera") Is DBNull.Value Then
                        valore = 0
                    Else
                        valore = Val(ds.Tables("Prodotto").Rows(i).Item("incidenzaManodopera"))
                    End If

                    ' The unit symbol is cut to its first five characters.
                    apriricerca.Fields("misura").Value = Microsoft.VisualBasic.Left(unitaMisura, 5)

                    Dim J As Integer
                    Prezzo_db = ""

                    ' Each "." becomes ",", so a Valore of "12.50" is stored as "12,50".
                    For J = 1 To Len(prezzo)
                        If Mid(prezzo, J, 1) = "." Then
                            Prezzo_db = Prezzo_db + ","
                        Else
                            Prezzo_db = Prezzo_db + Mid(prezzo, J, 1)
                        End If
                    Next

                    ' An empty Valore would otherwise leave an empty price string.
                    If Prezzo_db = "" Then Prezzo_db = "0"

                    apriricerca.Fields("posi").Value = Elemento_db
                    apriricerca.Fields("prezzo1").Value = Prezzo_db

                    apriricerca.Fields("494perce").Value = sicurezza
                    apriricerca.Fields("decimali").Value = Dec_db
                    apriricerca.Fields("perceop").Value = valore

                    ' Commits the record opened by AddNew before the next row starts a new one.
                    apriricerca.Update(UpdateTypeEnum.dbUpdateRegular, False)

                    Prezzo_db = ""

                    ' Stopping at Maximum keeps Value in range. Refresh repaints the bar, because
                    ' this loop runs on the UI thread without processing messages.
                    If Me.ProgressBar1.Value <> ds.Tables("Prodotto").Rows.Count - 1 Then
                        Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
                        Me.ProgressBar1.Refresh()
                    End If

                Next
            Finally
                ' The database closes even when a row throws, but the exception still propagates,
                ' so "Fine" is not shown.
                tipodb.Close()
            End Try

            MsgBox("Fine")

        End If

    End Sub

    ''' <summary>
    ''' End stops the whole application at once.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End

    End Sub
End Class
