' Runs the licence library's tasks as a product would, with Dialogs answering the modal forms each
' task opens. The tests share one product's machine-wide registry key and data folder, so parallel
' runs are switched off and every test clears both before and after it runs. The activation and
' territory-file tests walk a dialog through refusals to a cancel and check that nothing changed;
' the territory tests check that a missing or non-licence file grants no territory; the key-file
' test round-trips encrypted keys through XML; the last test checks that stored values travel
' between instances through the registry unless InMemory is set.
Imports System.IO
Imports System.Drawing
Imports Daltatia.Licence
Imports Microsoft.Win32
Imports Resources = Daltatia.Licence.My.Resources.Resources

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The library's jobs, called as a product calls them. Each test starts and ends with no stored
''' key and no territory licence for the product.
''' </summary>
Public Class LicenceTests
    Implements IDisposable

    ''' <summary>
    ''' The name and ID agree with this product's entry in the ModLicence product table.
    ''' </summary>
    Private Const Produit As String = "GOgml"
    Private ReadOnly _folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "GOazimut", Produit)
    Private ReadOnly _licence As New SolmeVex With {.NomProduit = Produit, .IDProduit = 141}

    Public Sub New()
        ' xUnit builds a new instance for each test and disposes it afterwards; clearing here as
        ' well removes leftovers of a run that stopped before its Dispose.
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' With throwOnMissingSubKey False a missing key is no error, so cleaning an already clean
        ' machine passes.
        Registry.LocalMachine.DeleteSubKeyTree("Software\GOazimut\" & Produit, False)
        If Directory.Exists(_folder) Then Directory.Delete(_folder, True)
    End Sub

    <Fact>
    Public Sub ActivationRefusesEmptyAndWrongKeysAndCancelStoresNothing()
        Dim title As String = "", poste As String = "", code As String = ""
        Dim messages As New List(Of String)
        Dim result As Boolean = True
        ' Five steps in order: read the first form and press OK without typing a key, close the
        ' refusal, submit a wrong key, close the second refusal, then cancel. A Message step
        ' returns False until a message box is the topmost form.
        Answer(Sub() result = _licence.VerifierLicence(True),
               OnForm(Of Formkey)(Sub(f)
                                      title = f.Text
                                      poste = Find(f, "TB_Poste").Text
                                      code = Find(f, "TB_Numero").Text
                                      Press(f, "BT_OK")
                                  End Sub),
               Message(messages),
               OnForm(Of Formkey)(Sub(f)
                                      Find(f, "TB_Key").Text = "ABCDEF0123"
                                      Press(f, "BT_OK")
                                  End Sub),
               Message(messages),
               OnForm(Of Formkey)(Sub(f) Press(f, "BT_Cancel")))

        ' Cancelling after two refusals makes VerifierLicence return False.
        Assert.False(result)
        Assert.Equal(String.Format(Resources.LicenceCle_FormTitle, Produit), title)
        Assert.Equal(Environment.MachineName, poste)
        Assert.Matches("^[0-9]{7}$", code)
        Assert.Equal({Resources.ErreurCleInvalide, Resources.ErreurCleInvalide}, messages)
        ' A fresh instance reads the stored values back, so empty texts and Date.MinValue show
        ' that neither the refusals nor the cancel stored anything.
        Dim relue As New SolmeVex With {.NomProduit = Produit, .IDProduit = 141}
        Assert.Equal("", relue.CleProduit)
        Assert.Equal("", relue.CodeProduit)
        Assert.Equal(Date.MinValue, relue.DateInstallation)
    End Sub

    <Fact>
    Public Sub TerritoryFileDialogRefusesMissingAndInvalidFilesAndKeepsTheCurrentOne()
        Dim current As String = _licence.LicenceTerritoires.TerritoireLicPath
        ' Known content in the current territory file shows at the end that the failed attempts
        ' and the cancel left it alone.
        File.WriteAllText(current, "fichier actuel")
        Dim missing As String = Path.Combine(Path.GetTempPath(), "absent.lic")
        Dim invalid As String = Path.GetTempFileName()
        File.WriteAllText(invalid, "pas une licence")
        Dim title As String = ""
        ' Each flag starts opposite to its expected value, so a step that never ran fails the
        ' asserts.
        Dim okEmpty As Boolean = True, okFilled As Boolean = False
        Dim messages As New List(Of String)
        Dim result As Boolean = True
        Answer(Sub() result = DisplayFunction.SelectionFichierLicenceTerritoire(_licence),
               OnForm(Of frmLicTerritoire)(Sub(f)
                                               title = f.Text
                                               ' OK must be disabled while the path box is empty
                                               ' and enabled once it holds text.
                                               okEmpty = Find(f, "OK_Button").Enabled
                                               Find(f, "txtFichierLic").Text = missing
                                               okFilled = Find(f, "OK_Button").Enabled
                                               Press(f, "OK_Button")
                                           End Sub),
               Message(messages),
               OnForm(Of frmLicTerritoire)(Sub(f)
                                               Find(f, "txtFichierLic").Text = invalid
                                               Press(f, "OK_Button")
                                           End Sub),
               Message(messages),
               OnForm(Of frmLicTerritoire)(Sub(f) Press(f, "Cancel_Button")))
        ' Deleted before the asserts, so a failing assert leaves no temporary file behind.
        File.Delete(invalid)

        Assert.False(result)
        Assert.Equal(String.Format(Resources.LicenceTerritoire_FormTitle, Produit), title)
        Assert.False(okEmpty)
        Assert.True(okFilled)
        ' One message per attempt, in order, each formatted with the path that was tried.
        Assert.Equal({String.Format(Resources.MsgFichierLicNotFound, missing),
                      String.Format(Resources.MsgFichierLicInvalid, invalid)}, messages)
        Assert.Equal("fichier actuel", File.ReadAllText(current))
    End Sub

    <Fact>
    Public Sub TerritoryListIsEmptyWithoutLicenceAndItsButtonOpensTheFileDialog()
        Dim title As String = "", fileTitle As String = ""
        ' Starting at -1 makes the count assert fail if the list form was never reached.
        Dim count As Integer = -1
        Dim fermer As Rectangle, panel As Size, texte As Size
        Answer(Sub() DisplayFunction.AfficherListeTerritoires(_licence),
               OnForm(Of frmListeTerritoires)(Sub(f)
                                                  title = f.Text
                                                  fermer = Find(f, "Cancel_Button").Bounds
                                                  texte = TextRenderer.MeasureText(Find(f, "Cancel_Button").Text, f.Font)
                                                  panel = Find(f, "TableLayoutPanel1").ClientSize
                                                  count = CType(Find(f, "lstTerritoires"), ListBox).Items.Count
                                                  ' Button1 opens the territory file dialog over the
                                                  ' list; once it is cancelled the list is topmost
                                                  ' again and the last step closes it.
                                                  Press(f, "Button1")
                                              End Sub),
               OnForm(Of frmLicTerritoire)(Sub(f)
                                               fileTitle = f.Text
                                               Press(f, "Cancel_Button")
                                           End Sub),
               OnForm(Of frmListeTerritoires)(Sub(f) Press(f, "Cancel_Button")))

        Assert.Equal(String.Format(Resources.ListeTerritoire_FormTitle, Produit), title)
        Assert.Equal(0, count)
        ' The Fermer button shows its whole text inside its panel.
        Assert.True(fermer.Width > texte.Width AndAlso fermer.Left >= 0 AndAlso fermer.Right <= panel.Width,
                    fermer.ToString() & " " & texte.ToString() & " " & panel.ToString())
        Assert.Equal(String.Format(Resources.LicenceTerritoire_FormTitle, Produit), fileTitle)
    End Sub

    <Fact>
    Public Sub TerritoryCheckIsFalseWithoutLicenceAndWithAFileThatIsNotOne()
        Assert.False(_licence.VerifierTerritoire("66023"))

        Dim territoires As AzLicTerritoire = _licence.LicenceTerritoires
        ' Plain text at the licence path is not an encoded licence, so after Recharge rereads it
        ' the list stays empty and both checks stay False.
        File.WriteAllText(territoires.TerritoireLicPath, "66023|Ville")
        territoires.Recharge()

        Assert.Empty(territoires.Territoires)
        Assert.False(territoires.VerifierTerritoire("66023"))
        Assert.False(_licence.VerifierTerritoire("66023"))
    End Sub

    <Fact>
    Public Sub LicenceKeyFileKeepsTheKeysEncryptedAndLoadsThemBack()
        Dim xmlPath As String = Path.GetTempFileName()
        Dim created As New Date(2026, 12, 1)
        Dim fichier As New SolmeVexFile With {.Organisation = "Ville de Test", .Poste = "POSTE-1", .DateCreation = created}
        fichier.Contact.Nom = "Jeanne Test"
        fichier.Cles.Add(New AzCleProduit With {.NomProduit = Produit, .Activation = "activation-en-clair",
                                                .CleProduit = "cle-en-clair", .CodeProduit = "code-en-clair",
                                                .DateExpiration = created.AddYears(1)})
        ' Save replaces a longer file that stands at the path.
        File.WriteAllText(xmlPath, New String("x"c, 10000))
        fichier.Save(xmlPath)
        ' Saving the same object again writes the same plain values.
        fichier.Save(xmlPath)
        Dim text As String = File.ReadAllText(xmlPath)
        Dim lu As SolmeVexFile
        ' Another product may be reading the same file.
        Using autreLecteur As New FileStream(xmlPath, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' The other handle lets others only read, so loading must ask for read access alone
            ' and allow other readers, or this constructor fails.
            lu = New SolmeVexFile(xmlPath)
        End Using
        File.Delete(xmlPath)

        ' The tags are written but no plain value appears, so the stored values are encrypted,
        ' while the loaded copy gets them back in plain.
        Assert.Contains("<CleProduit>", text)
        Assert.DoesNotContain("en-clair", text)
        Assert.Equal("Ville de Test", lu.Organisation)
        Assert.Equal("POSTE-1", lu.Poste)
        Assert.Equal(created, lu.DateCreation)
        Assert.Equal("Jeanne Test", lu.Contact.Nom)
        Dim cle As AzCleProduit = Assert.Single(lu.Cles)
        Assert.Equal(Produit, cle.NomProduit)
        Assert.Equal("activation-en-clair", cle.Activation)
        Assert.Equal("cle-en-clair", cle.CleProduit)
        ' Saving leaves the saved object's own values in plain.
        Assert.Equal("cle-en-clair", fichier.Cles(0).CleProduit)
        Assert.Equal("code-en-clair", cle.CodeProduit)
        Assert.Equal(created.AddYears(1), cle.DateExpiration)
    End Sub

    <Fact>
    Public Sub SharedKeyIsTheSeedEncodedTwoCharactersEach()
        ' Codifie pairs a counter character with the shifted seed character (code page 1252).
        Assert.Equal("–£—¥", _licence.ClePartage("AB"))
    End Sub

    <Fact>
    Public Sub StoredStateIsSharedThroughTheRegistryUnlessInMemory()
        ' Nothing is stored yet, so the expiry date reads as Date.MinValue.
        Assert.Equal(Date.MinValue, _licence.DateExpiration)
        _licence.CleProduit = "cle"
        _licence.CodeProduit = "code"
        _licence.DateInstallation = Today
        _licence.Version = "1.2"

        ' A second instance for the same product sees every value the first one set, so the values
        ' live outside the instance, in the registry key that Dispose clears.
        Dim autre As New SolmeVex With {.NomProduit = Produit, .IDProduit = 141}
        Assert.Equal("cle", autre.CleProduit)
        Assert.Equal("code", autre.CodeProduit)
        Assert.Equal(Today, autre.DateInstallation)
        Assert.Equal("1.2", autre.Version)

        ' An InMemory instance starts empty despite the stored values and its writes stay in the
        ' instance: autre still reads the first values afterwards.
        Dim memoire As New SolmeVex With {.NomProduit = Produit, .IDProduit = 141, .InMemory = True}
        Assert.Equal("", memoire.CleProduit)
        memoire.CleProduit = "autre cle"
        memoire.DateInstallation = Today.AddDays(-1)
        memoire.Version = "2.0"
        Assert.Equal("autre cle", memoire.CleProduit)
        Assert.Equal("2.0", memoire.Version)
        Assert.Equal("cle", autre.CleProduit)
        Assert.Equal(Today, autre.DateInstallation)
        Assert.Equal("1.2", autre.Version)
    End Sub
End Class
