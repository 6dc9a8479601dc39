' Extension assemblies are stored as binary content in ExtensionAssembly records, and this module
' turns them into extension objects. LoadExtensionAssembly writes a record's bytes to a temporary
' DLL, loads it and caches it per ID in a module-wide dictionary. The module constructor hooks
' AssemblyResolve, so dependencies requested by name are found among the same records and go
' through the same cache. Loaders create an instance, attach the logging handler and a
' DatabaseStore, and call OnLoad only after that setup. For LogicielComptable, the account numbers
' and date range are also set before OnLoad. SaveExtensionAssembly writes a file's bytes into a
' new or existing record.
Imports System.IO
Imports System.Reflection
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Util
Imports Brivorio.Logging

Namespace Extensions
Public Module Extensions

    ' Keeps track of the assemblies already loaded under the extension ID.
    Private ReadOnly Cache As New Dictionary(Of Integer, Assembly)

    ''' <summary>
    ''' Loads an extension of the given type from its name and assembly, providing it with a full
    ''' set of properties. Calls the ExtensionBase constructor.
    ''' </summary>
    ''' <typeparam name="T">The type of extension to fetch.</typeparam>
    ''' <param name="tuple">A tuple containing some form of ID and the fully qualified type name.</param>
    Public Function LoadExtensionType(Of T As ExtensionBase)(tuple As Tuple(Of Integer, String)) As T
        ' Item1 is the extension assembly ID and Item2 is the full type name.
        Return LoadExtensionType(Of T)(extensionID:=tuple.Item1, name:=tuple.Item2)
    End Function

    ''' <summary>
    ''' Loads an extension type.
    ''' </summary>
    Public Function LoadExtensionType(Of T As ExtensionBase)(extensionID As Integer, name As String) As T
        ' OnLoad runs after the internal loader attaches Data, so the extension can read its
        ' stored settings while loading.
        Dim ext = LoadExtensionTypeInternal(Of T)(extensionID, name)
        ext.OnLoad()
        Return ext
    End Function

    Private Function LoadExtensionTypeInternal(Of T As ExtensionBase)(extensionID As Integer, name As String) As T
        ' The name must be a type name known to the assembly. CreateInstance uses its public
        ' parameterless constructor, and CType throws if the object is not a T.
        Dim instance As T = CType(LoadExtensionAssembly(extensionID).CreateInstance(name), T)
        AddHandler instance.MessageLogged, AddressOf Brivorio.Extensions.Extensions.ExtensionBase_MessageLogged
        ' DataScope RemoteAndLocal makes the store keep rows per PosteID, and any other scope
        ' shares rows with no PosteID. The store is keyed by ID and type name, so instances of the
        ' same type share data.
        Dim saveLocallyAndRemotely = instance.DataScope = ExtensionDataScope.RemoteAndLocal
        instance.Data = New DatabaseStore(extensionID, name, saveLocallyAndRemotely)
        Return instance
    End Function

    ''' <summary>
    ''' Logs the given message.
    ''' </summary>
    Private Sub ExtensionBase_MessageLogged(sender As ExtensionBase, message As String)
        ' Messages for which IsNull is true are dropped. Others go to the debug log, prefixed with
        ' the sender's full type name.
        If Not IsNull(message) Then Log.Debug(String.Format("Message from {0}: '{1}'", sender.GetType().FullName, message))
    End Sub

    ''' <summary>
    ''' Loads the given ServiceLivraison in the context of a CommandeWebServiceLivraison instance.
    ''' </summary>
    Public Function LoadServiceLivraison(ByVal serviceLivraisonID As Guid) As ServiceLivraison.ServiceLivraison
        Using OpenBrivorioDB(False)
            Dim assoc = CommandeWebServiceLivraison.GetByCommandeWebServiceLivraisonID(serviceLivraisonID)
            ' An association without an assembly ID has no extension to load, so the caller gets
            ' Nothing.
            If Not assoc.ExtensionAssemblyID.HasValue Then Return Nothing
            Return LoadExtensionType(Of ServiceLivraison.ServiceLivraison)(assoc.ExtensionType)
        End Using
    End Function

    Public Function LoadLogicielComptable() As LogicielComptable.LogicielComptable
        ' The default covers the single day ending now.
        Return LoadLogicielComptable(Now, 1)
    End Function

    Public Function LoadLogicielComptable(ByVal endDate As DateTime, ByVal delta As Integer) As LogicielComptable.LogicielComptable
        ' No configured type means no accounting extension, and Nothing is returned.
        If Not Config.LogicielComptableExtensionType.HasValue Then Return Nothing
        Dim extensionType = Config.LogicielComptableExtensionType.Value
        ' The internal loader is used so OnLoad waits until every property below has been
        ' assigned.
        Dim l = LoadExtensionTypeInternal(Of LogicielComptable.LogicielComptable)(extensionType.Item1, extensionType.Item2)
        l.NumPart = Config.LogicielComptable.NumCompteClientPart.Value
        l.NumCaisse = Config.LogicielComptable.NumCompteCaisse.Value
        l.NumComm = Config.LogicielComptable.NumCompteClientCommer.Value
        l.NumCompteFourn = Config.LogicielComptable.NumCompteFourn.Value
        l.NumTransport = Config.LogicielComptable.NumCompteTransport.Value
        l.NumTPS = Config.LogicielComptable.NumCompteTPS.Value
        l.NumTVQ = Config.LogicielComptable.NumCompteTVQ.Value
        l.NumEscompte = Config.LogicielComptable.NumCompteEscompte.Value
        l.NumConsigne = Config.LogicielComptable.NumCompteConsigne.Value
        l.NumVente = Config.LogicielComptable.NumCompteVente.Value
        l.NumTPSaPayer = Config.LogicielComptable.NumCompteTPSaPayer.Value
        l.NumTVQaPayer = Config.LogicielComptable.NumCompteTVQaPayer.Value
        l.NumPourboire = Config.LogicielComptable.NumComptePourboire.Value
        l.NumArgentComptant = Config.LogicielComptable.NumCompteArgentComptant.Value
        l.NumDons = Config.LogicielComptable.NumCompteDonation.Value
        l.NumConsigneActif = Config.LogicielComptable.NumCompteConsigneActif.Value
        l.NomCommerce = Config.NomCommerce.Value
        ' delta counts whole days back from endDate and keeps the time of day. For example,
        ' endDate at noon with delta 7 gives a StartDate seven days earlier at noon.
        l.StartDate = endDate.AddDays(-delta)
        l.EndDate = endDate
        l.OnLoad()
        Return l
    End Function

    Public Function GetExtensionTypes(Of T As ExtensionBase)(ByVal extensionID As Integer) As Type()
        Return GetExtensionTypes(extensionID, GetType(T))
    End Function

    Public Function GetExtensionTypes(ByVal extensionID As Integer, Optional ByVal superType As Type = Nothing) As Type()
        Return GetExtensionTypes(LoadExtensionAssembly(extensionID), superType)
    End Function

    Public Function GetExtensionTypes(ByVal assembly As Assembly, Optional ByVal superType As Type = Nothing) As Type()
        ' Without a superType, every concrete ExtensionBase type exported by the assembly is
        ' returned. Abstract types are always excluded.
        superType = If(superType, GetType(ExtensionBase))
        Dim exportedTypes As Type()
        Try
            ' Enumerating exported types can throw, for example when a referenced type cannot be
            ' loaded. The failure is logged, and an empty array is returned instead.
            exportedTypes = assembly.ExportedTypes.Where(Function(t) superType.IsAssignableFrom(t) AndAlso Not t.IsAbstract).ToArray()
        Catch ex As Exception
            Log.Warning(ex)
            exportedTypes = {}
        End Try
        Return exportedTypes
    End Function

    Public Function LoadExtensionAssembly(ByVal extensionID As Integer) As Assembly
        ' The cache is module-wide, so each ID is read from the database and loaded only once per
        ' application domain.
        If Cache.ContainsKey(extensionID) Then Return Cache(extensionID)
        Using OpenBrivorioDB(False)
            Dim a = ExtensionAssembly.GetByID(extensionID)
            If IsNull(a) Then Throw New Exception(String.Format("Extension assembly {0} not found", extensionID))
            Log.Debug(String.Format("Loading extension assembly '{0}' ...", a.Name))
            ' A random six-character prefix keeps this path distinct from earlier temporary copies
            ' with the same assembly name.
            Dim tempFilePath = Path.Combine(Path.GetTempPath(), String.Format("{0}_{1}.dll", RandomUtil.GetRandomAlphaNumericString(6), a.Name))
            File.WriteAllBytes(tempFilePath, a.Content.ToArray())
            Dim ass = Reflection.Assembly.LoadFrom(tempFilePath)
            Log.Information(String.Format("Loaded extension assembly '{0}'", a.Name))
            Dim name = ass.GetName()
            ' A name mismatch is only logged. The assembly is still cached and returned under this
            ' ID.
            If name.Name <> a.Name Then Log.Warning(String.Format("Recorded name of extension assembly {0} does not match that of content: {1}", a.Name, name.Name))
            Cache.Add(extensionID, ass)
            Return ass
        End Using
    End Function

    ' Hook into the appdomain resolution event.
    Sub New()
        ' A module constructor runs before the module is first used, so the resolve hook is in
        ' place before any extension assembly loads.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveExtensionAssembly
    End Sub

    Private Function ResolveExtensionAssembly(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly
        ' Only the simple name is compared, so version, culture and public key in the request are
        ' ignored.
        Dim asmName As String = New AssemblyName(args.Name).Name
        Dim result As Assembly = Nothing

        Using OpenBrivorioDB(False)
            ' Selecting the ID as Integer? makes "no match" come back as Nothing rather than 0.
            ' Returning Nothing then leaves resolution to other handlers or the normal failure.
            Dim id = (From e In ExtensionAssembly.Table
                      Where e.Name = asmName).Select(Function(e) CType(e.ID, Integer?)).FirstOrDefault()
            If id Is Nothing Then Return Nothing
            ' Going through LoadExtensionAssembly means an assembly already loaded by ID is
            ' returned from the cache instead of being loaded again.
            result = LoadExtensionAssembly(id.Value)
        End Using

        Return result
    End Function

    Public Sub SaveExtensionAssembly(ByVal extensionID As Integer?, ByVal file As FileInfo)
        ' The name is read from the file's assembly metadata, so a file that is not an assembly
        ' throws before the database is opened.
        Dim asmName = AssemblyName.GetAssemblyName(file.FullName).Name

        Using OpenBrivorioDB(True)
            Dim assemblyRecord As ExtensionAssembly
            ' With no ID, a fresh record is built and inserted with InstallID and InstallVersion
            ' empty and Update false. Otherwise the existing record is fetched. Name, Content and
            ' Version are then set in both cases.
            If extensionID Is Nothing Then
                assemblyRecord = New ExtensionAssembly With {.InstallID = Nothing, .Update = False, .InstallVersion = Nothing}
            Else
                assemblyRecord = ExtensionAssembly.GetByID(extensionID.Value)
            End If
            If extensionID Is Nothing Then assemblyRecord.Insert(False)
            assemblyRecord.Name = asmName
            assemblyRecord.Content = Brivorio.Util.Util.ToBinary(System.IO.File.ReadAllBytes(file.FullName))
            ' Version holds the time of this save, not the assembly's own version number.
            assemblyRecord.Version = DateTime.Now
        End Using

    End Sub

End Module
End Namespace
