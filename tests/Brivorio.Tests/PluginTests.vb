Imports System.Drawing
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Extensions
Imports Brivorio.Extensions.Hardware
Imports Brivorio.Hardware
Imports Devices = Brivorio.Hardware.Hardware

''' <summary> The stand-in plug-in assembly (stubs/DevicePlugins) stored in ExtensionAssembly and loaded from there. </summary>
Public Class PluginTests
    ''' <summary>
    ''' xunit builds a new instance for each test, so each test gets the connection string from
    ''' SQL_CONNECTION_STRING.
    ''' </summary>
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    ''' <summary>
    ''' Returns the assembly ID and the full type name the ExtensionType settings take;
    ''' DevicePlugins.dll from the plugins folder is stored in the database only when no assembly of
    ''' that name is there.
    ''' </summary>
    Private Shared Function Plugin(typeName As String) As Tuple(Of Integer, String)
        If Context.OpenBrivorioDB(Function() ExtensionAssembly.GetByName("DevicePlugins")) Is Nothing Then SaveExtensionAssembly(Nothing, New FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "plugins", "DevicePlugins.dll")))
        ' The ID is read after any save, so it names the row just inserted.
        Return Tuple.Create(Context.OpenBrivorioDB(Function() ExtensionAssembly.GetByName("DevicePlugins").ID), "DevicePlugins." & typeName)
    End Function

    <Fact>
    Public Sub ExtensionDataStoreRoundTrip()
        Dim printer = LoadExtensionType(Of PosPrinter)(Plugin("StandInPosPrinter"))
        printer.Data.Put("Folder", "/tmp/receipts")
        printer.Data.PutEncrypted("Secret", 42)
        ' Only Item1, the assembly ID, is used, so the type name is left empty.
        Dim id = Plugin("").Item1
        ' False reads the shared rows; True reads the rows of this workstation.
        Dim store = New DatabaseStore(id, "DevicePlugins.StandInPosPrinter", False)
        Assert.Equal("/tmp/receipts", store.Get(Of String)("Folder"))
        Assert.Equal(42, store.GetEncrypted(Of Integer)("Secret"))
        ' A missing key gives the default passed in.
        Assert.Equal("none", store.Get("Missing", "none"))
        ' The workstation's own rows and the shared rows never see each other.
        Config.PosteID.Value = Guid.NewGuid()
        Assert.Null(New DatabaseStore(id, "DevicePlugins.StandInPosPrinter", True).Get(Of String)("Folder"))
    End Sub

    <Fact>
    Public Sub InitAndCloseHardwareThroughPlugins()
        Config.Hardware.ScannerExtensionType.Value = Plugin("StandInScanner")
        Config.Hardware.ScannerScaleExtensionType.Value = Plugin("StandInScannerScale")
        Config.Hardware.LineDisplayExtensionType.Value = Plugin("StandInLineDisplay")
        Config.Hardware.CashDrawerExtensionType.Value = Plugin("StandInCashDrawer")
        Config.Hardware.FingerprintSensorExtensionType.Value = Plugin("StandInFingerprintSensor")
        ' The HW flags are combined with Or into one mask of the devices wanted.
        Dim wanted = HW.Scanner Or HW.ScaleOnly Or HW.LineDisplay Or HW.CashDrawer Or HW.FingerprintSensor
        Devices.InitHardware(wanted)
        Assert.True(Devices.HardwareLoaded AndAlso Devices.IsHardwareLoaded(wanted))
        Dim scanned As New List(Of Object)
        AddHandler Devices.Scanner.Scanned, Sub(s, code) scanned.Add(code)
        AddHandler Devices.ScannerScale.Scanned, Sub(s, code) scanned.Add(code)
        AddHandler Devices.ScannerScale.Weighed, Sub(s, weight) scanned.Add(weight)
        ' CObj makes the call late-bound, reaching Feed on the loaded plug-in object.
        CObj(Devices.Scanner).Feed("0123456789012")
        ' Opened for ScaleOnly, the scanner-scale weighs but does not scan.
        CObj(Devices.ScannerScale).Feed("999")
        CObj(Devices.ScannerScale).FeedWeight(1.25D)
        Devices.CloseHardware()
        ' After CloseHardware the Scanned handler no longer fires, so this code never reaches the
        ' list.
        CObj(Devices.Scanner).Feed("after close")
        ' "999" is missing because the scanner-scale was opened for ScaleOnly.
        Assert.Equal(New Object() {"0123456789012", 1.25D}, scanned.ToArray())
        Assert.False(Devices.HardwareLoaded OrElse Devices.IsHardwareLoaded(HW.Scanner))
    End Sub

    <Fact>
    Public Sub LabelPrinterPrintsOnPosPrinter()
        Dim folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Config.Hardware.PosPrinterExtensionType.Value = Plugin("StandInPosPrinter")
        ' The shared Folder value is written before InitHardware so the printer finds it when
        ' opened.
        Call New DatabaseStore(Plugin("").Item1, "DevicePlugins.StandInPosPrinter", False).Put("Folder", folder)
        Devices.InitHardware(HW.PosPrinter)
        ' Wait blocks until the print task ends, so the files exist before they are counted.
        Call New LabelPrinter(LabelPrinter.PosPrinter).PrintLabel({New Bitmap(300, 120), New Bitmap(300, 80)}, 1).Wait()
        Devices.CloseHardware(HW.PosPrinter)
        ' Each label is cut off on its own.
        Assert.Equal(2, Directory.GetFiles(folder, "*.png").Length)
        ' Once the POS printer is closed, building a LabelPrinter on it throws.
        Assert.Throws(Of Exception)(Function() New LabelPrinter(LabelPrinter.PosPrinter))
    End Sub

    <Fact>
    Public Sub LabelingScaleGetsDirtyProducts()
        Config.Hardware.LabelingScaleExtensionType.Value = Plugin("StandInBalanceEtiqueteuse")
        ' A random five-digit number keeps runs apart; the second product has the same digits with
        ' the first one replaced by A.
        Dim numero = New Random().Next(10000, 99999).ToString()
        Using Context.OpenBrivorioDB(True)
            For Each p In {New Database.Produit With {.Numero = numero, .BalEtqDirty = True}, New Database.Produit With {.Numero = "A" & numero.Substring(1), .BalEtqDirty = True}}
                p.ProduitID = Guid.NewGuid() : p.Nom = "Pain" : p.Actif = True : p.Prix = 7.5 : p.PctFournisseur = 25
                p.Categorie = "" : p.Description = "" : p.LocPrin = "" : p.Provenance = "" : p.Name = "" : p.MessageRuptureInv = "" : p.FraisSecCong = ""
                p.Insert()
            Next
        End Using
        Devices.InitHardware(HW.BalanceEtiqueteuse)
        ' UpdateProduits(True) sends the products marked BalEtqDirty to the scale.
        LabelingScaleUtil.UpdateProduits(True)
        Devices.CloseHardware(HW.BalanceEtiqueteuse)
        Dim onScale = CObj(Devices.BalanceEtiqueteuse).Produits
        ' The scale is expected to hold 10, not the stored Prix of 7.5.
        Assert.Equal(10D, onScale(numero).Prix)
        ' The number beginning with A is not sent to the scale.
        Assert.False(onScale.ContainsKey("A" & numero.Substring(1)))
        Using Context.OpenBrivorioDB()
            ' After sending, the dirty flag is cleared in the database.
            Assert.False(Database.Produit.GetByNumero(numero).BalEtqDirty)
        End Using
    End Sub

    <Fact>
    Public Sub TPVSQLWritesLotItsTotalsAndTransaction()
        Config.Hardware.TPVExtensionType.Value = Plugin("StandInTPV")
        Devices.InitHardware(HW.TPV)
        ' A sale of 12.5 with 20 as the second amount, which the totals below show as cashback.
        Dim transaction = Devices.TPV.Transaction(TransactionType.Sale, 12.5D, 20D)
        Devices.TPV.Transaction(TransactionType.Refund, 2.5D)
        Devices.TPV.Transaction(TransactionType.Void, 2D)
        ' The installer stores les3piliers as the catalog. SQL Server looks a table up in the connection's
        ' database only, so a table of that name there catches a row sent to the wrong database.
        Config.ConnectionString.InitialCatalog = "les3piliers"
        Using Context.OpenBrivorioDB()
            ' Columns come from the mapping of TPVTransaction, all nvarchar(max), so any row the
            ' code writes fits.
            BrivorioDB.ExecuteCommand("CREATE TABLE les3piliers.dbo.TPVTransaction (" & String.Join(", ", BrivorioDB.Mapping.GetMetaType(GetType(TPVTransaction)).PersistentDataMembers.Select(Function(m) m.MappedName & " nvarchar(max)")) & ")")
        End Using
        ' TransactionSQL returns a task; Result waits for it and gives the certificate ID used to
        ' find the row.
        Dim certificatID = TPVSQL.TransactionSQL(transaction).Result
        Dim lotID = Guid.NewGuid()
        ' CloseBatch gives the lot; LotSQL writes it and TotauxLotSQL its totals under the same
        ' lotID.
        Dim batch = Devices.TPV.CloseBatch()
        TPVSQL.LotSQL(lotID, batch)
        TPVSQL.TotauxLotSQL(lotID, New List(Of Lot) From {batch})
        Devices.CloseHardware(HW.TPV)
        Using Context.OpenBrivorioDB()
            Dim row = TPVTransaction.Table.Single(Function(t) t.CertificatID = certificatID)
            ' Amounts are stored as text in cents: 12.5 becomes "1250" and 20 becomes "2000".
            Assert.Equal({"1250", "2000", transaction.AuthorizationNumber}, {row.SPSI_AMOUNT1_01, row.SPSI_AMOUNT2_02, row.SPSI_AUTHOR_NUM_03})
            Dim lot = TPVInfoLot.Table.Single(Function(l) l.TPVLotID = lotID)
            Assert.Equal({"Lot en balance.", transaction.BatchNumber}, {lot.SPSI_BATCH_STATUS_04, lot.SPSI_BATCH_NUM_43})
            ' One row per nonzero category: total, sale, refund, void, and cashback, which has no count.
            Dim totals = TPVInfoLot_Totaux.Table.Where(Function(t) t.FK_TPVLotID = lotID).OrderBy(Function(t) t.ID).ToList()
            ' The total counts all three transactions, and its amount, 8.0, is 12.5 − 2.5 − 2.0,
            ' leaving out the 20 of cashback.
            Assert.Equal({"1 3", "1 1", "5 1", "6 1", "2 N/A"}, totals.Select(Function(t) t.TypeTransaction & " " & t.NombreTransaction))
            Assert.Equal({8.0, 12.5, 2.5, 2.0, 20.0}, totals.Select(Function(t) t.MontantTotal.Value))
            BrivorioDB.ExecuteCommand("DROP TABLE les3piliers.dbo.TPVTransaction")
        End Using
    End Sub

End Class
