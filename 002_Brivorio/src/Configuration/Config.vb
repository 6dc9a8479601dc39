' Collects the program's settings as shared, read-only key objects on a class that code outside it
' cannot instantiate, alongside fixed folder paths and constants. Each setting pairs a key string
' with either a default value or a KeyApplicationScope, and is held by a GlobalKey, a LocalKey or
' the single ConnectionStringKey. Values are read through each key's Value, as
' GetAccountCredentials does when it assembles activation-server credentials from three keys. All
' shared initializers run once when Config is first used, and if any one throws, the whole type
' fails with TypeInitializationException and stays unusable. The nested Hardware and
' LogicielComptable classes have their own initializers, which run on their own first use.
Imports Brivorio.Logging
Imports Brivorio.Configuration
Imports Brivorio.REST.ServeurActivation.Dto
Imports Brivorio.Serialization
Imports Brivorio.Util
Imports System.Drawing
Imports System.IO
Imports System.Xml.Serialization

Namespace Configuration
Public Class Config
    ''' <summary>
    ''' Plain shared property with no key behind it: this class never persists it, it starts as
    ''' Nothing in each process, and any code can overwrite it, so the last assignment is what every
    ''' caller sees.
    ''' </summary>
    Public Shared Property CurrentApplicationID As String = Nothing

    ''' <summary>
    ''' Private and empty, so callers reach settings only through the shared members and constants.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    '''     <para>La Clé de produit de cette installation. Cette valeur est stockée dans le dossier du registre de la
    '''     machine, et partagée par toutes les applications utilisant Brivorio</para>
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property ProductKey As GlobalKey(Of String) = New GlobalKey(Of String)("PRODUCT_KEY", String.Empty)

    ''' <summary>
    ''' No default is passed here, only KeyApplicationScope.General, and the value is typed as a raw
    ''' byte array, so any date it holds has to be converted by whoever reads it.
    ''' </summary>
    Public Shared ReadOnly Property ProductKeyExpirationDate As GlobalKey(Of Byte()) = New GlobalKey(Of Byte())("PRODUCT_KEY_EXP", KeyApplicationScope.General)

    ''' <summary>
    ''' The host is configurable, but the port constants ServeurActivationPort and
    ''' ServeurActivationPortSecure further down are Consts and cannot be changed through
    ''' configuration.
    ''' </summary>
    Public Shared ReadOnly Property ServeurActivationHost As GlobalKey(Of String) =
        New GlobalKey(Of String)("SERVEUR_ACTIVATION_HOST", "activation-server.example")

    Public Shared ReadOnly Property ServeurActivationSecure As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("SERVEUR_ACTIVATION_SECURE", True)

    ''' <summary>
    ''' Stored under the key string SERVEUR_ACTIVATION_USERNAME, not an email-named string, so
    ''' search by that string when tracing this setting. It takes a scope and no default, unlike the
    ''' token key below, which defaults to String.Empty.
    ''' </summary>
    Public Shared ReadOnly Property ServeurActivationEmail As GlobalKey(Of String) =
        New GlobalKey(Of String)("SERVEUR_ACTIVATION_USERNAME", KeyApplicationScope.General)

    ''' <summary>
    ''' The object initializer sets Serializer after the constructor has run, replacing the key's
    ''' serializer with ConfigKeySerializer wrapped by Encrypted. In this class, only this key and
    ''' the 2FA token key set a Serializer.
    ''' </summary>
    Public Shared ReadOnly Property ServeurActivationPassword As GlobalKey(Of String) =
        New GlobalKey(Of String)("SERVEUR_ACTIVATION_PASSWORD", KeyApplicationScope.General) _
            With {.Serializer = Serialization.Serialization.Encrypted(Serialization.Serialization.ConfigKeySerializer)}

    ''' <summary>
    ''' Defaults to String.Empty. GetAccountCredentials passes the value through
    ''' NullableUtil.NullIfEmpty before it becomes Token.
    ''' </summary>
    Public Shared ReadOnly Property ServeurActivation2FAToken As GlobalKey(Of String) =
        New GlobalKey(Of String)("SERVEUR_ACTIVATION_2FATOKEN", String.Empty) _
            With {.Serializer = Serialization.Serialization.Encrypted(Serialization.Serialization.ConfigKeySerializer)}

    ''' <summary>
    ''' Enabled by default, while WebSocketSecureOnly below defaults to False, so a fresh
    ''' configuration has the WebSocket setting on without the secure-only restriction.
    ''' </summary>
    Public Shared ReadOnly Property WebSocketEnabled As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("WEBSOCKET_ENABLED", True)

    ''' <summary>
    '''     Spécifie si Brivorio doit accepter uniquement les connexions sécurisées dans son serveur WebSocket embarqué. Les clients
    '''     seront du même coup vérifiés pour s'assurer qu'ils possèdent le bon certificat. Noter que le fichier pfx contenant
    '''     le certificat, ainsi que la clé privée nécessaire pour le déchiffrage, doit être placé dans la racine du programme
    '''     (voir l'application Configurateur pour cette opération). Ce fichier ne peut pas être transmis individuellement par
    '''     <see cref="SyncConfig" /> et doit donc être transmis par un autre mécanisme.
    ''' </summary>
    ''' <returns>Sécurisé uniquement?</returns>
    Public Shared ReadOnly Property WebSocketSecureOnly As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("WEBSOCKET_SECURE_ONLY", False)

    ''' <summary>
    ''' AutoUpdate defaults off, while AutoBackup, AutoActivate and BackupToCloud below all default
    ''' on.
    ''' </summary>
    Public Shared ReadOnly Property AutoUpdate As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("AUTO_UPDATE", False)

    ''' <summary>
    ''' TimeSpan.FromHours(10) is a duration of ten hours; read as a time of day, it is 10:00.
    ''' </summary>
    Public Shared ReadOnly Property AutoUpdateTime As GlobalKey(Of TimeSpan) =
        New GlobalKey(Of TimeSpan)("AUTO_UPDATE_TIME", TimeSpan.FromHours(10))

    Public Shared ReadOnly Property AutoBackup As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("AUTO_BACKUP", True)

    ''' <summary>
    ''' Integer with default 3; this declaration enforces no range on it.
    ''' </summary>
    Public Shared ReadOnly Property AutoBackupsCount As GlobalKey(Of Integer) =
        New GlobalKey(Of Integer)("BACKUPS_COUNT", 3)

    Public Shared ReadOnly Property AutoActivate As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("AUTO_ACTIVATE", True)

    Public Shared ReadOnly Property BackupToCloud As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("BACKUP_CLOUD", True)

    ''' <summary>
    ''' Stored under the string LANGUE as a plain Integer with default 0; no number is mapped to a
    ''' language in this class.
    ''' </summary>
    Public Shared ReadOnly Property Language As GlobalKey(Of Integer) = New GlobalKey(Of Integer)("LANGUE", 0)

    ''' <summary>
    ''' The property name and the key string differ: the value is stored under CURRENT_ADDRESS.
    ''' </summary>
    Public Shared ReadOnly Property PointDepart As GlobalKey(Of String) = New GlobalKey(Of String)("CURRENT_ADDRESS", KeyApplicationScope.General)

    Public Shared ReadOnly Property EnableAdminScripts As GlobalKey(Of Boolean) =
        New GlobalKey(Of Boolean)("ENABLE_ADMIN_SCRIPTS", True)

    ''' <summary>
    ''' The default Dictionary is created once at type initialization and handed to the key
    ''' constructor. It is keyed by DayOfWeek and starts empty, so the default holds no time for any
    ''' day.
    ''' </summary>
    Public Shared ReadOnly Property HeuresFermeture As GlobalKey(Of Dictionary(Of DayOfWeek, TimeSpan)) =
        New GlobalKey(Of Dictionary(Of DayOfWeek, TimeSpan))("HEURES_FERMETURE", New Dictionary(Of DayOfWeek, TimeSpan))

    ''' <summary>
    ''' A LocalKey whose default is a fixed absolute path inside one user profile, so on another
    ''' machine the default can name a folder that does not exist.
    ''' </summary>
    Public Shared ReadOnly Property RepoRoot As LocalKey(Of String) = New LocalKey(Of String)("GIT_REPO_ROOT", "C:\Users\Utilsateur\Documents\Brivorio")

    ''' <summary>
    ''' Each List or Dictionary default here is a single instance built at type initialization.
    ''' These key strings use mixed case, unlike the upper-case strings above.
    ''' </summary>
    Public Shared ReadOnly Property CategorieFruits As GlobalKey(Of List(Of String)) = New GlobalKey(Of List(Of String))("CategorieFruits", New List(Of String))
    Public Shared ReadOnly Property CategorieLegumes As GlobalKey(Of List(Of String)) = New GlobalKey(Of List(Of String))("CategorieLegumes", New List(Of String))
    Public Shared ReadOnly Property DelayInactivity As GlobalKey(Of Integer) = New GlobalKey(Of Integer)("DelayInactivity", 900)
    Public Shared ReadOnly Property LocationsDesProduitsCuisine As GlobalKey(Of List(Of String)) = New GlobalKey(Of List(Of String))("LocationsDesProduitsCuisine", New List(Of String))

    ''' <summary>
    ''' Both rates are stored as fractions. With the defaults, an amount of 100.00 gives 0.05 × 100
    ''' = 5.00 for TPS and 0.09975 × 100 = 9.975 for TVQ, and nothing in this class rounds such a
    ''' product to cents.
    ''' </summary>
    Public Shared ReadOnly Property TPS As GlobalKey(Of Decimal) = New GlobalKey(Of Decimal)("TPS", 0.05D)
    Public Shared ReadOnly Property TVQ As GlobalKey(Of Decimal) = New GlobalKey(Of Decimal)("TVQ", 0.09975D)
    ''' <summary>
    ''' The registration numbers are strings defaulting to String.Empty, and their key strings begin
    ''' with a lower-case letter, unlike TPS and TVQ just above.
    ''' </summary>
    Public Shared ReadOnly Property NumeroTPS As GlobalKey(Of String) = New GlobalKey(Of String)("numeroTPS", String.Empty)
    Public Shared ReadOnly Property NumeroTVQ As GlobalKey(Of String) = New GlobalKey(Of String)("numeroTVQ", String.Empty)
    ''' <summary>
    ''' The default Guid is parsed from a fixed literal at type initialization, so every
    ''' installation starts with the same identifier. A malformed literal would make New Guid throw
    ''' and fail the whole Config type initializer.
    ''' </summary>
    Public Shared ReadOnly Property CarteCadeauID As GlobalKey(Of Guid) = New GlobalKey(Of Guid)("CarteCadeauID", New Guid("8bebe903-74ac-47fb-bc28-b284a92ceff6"))
    ''' <summary>
    ''' The default, 5D, is a whole number, on a different scale from the fractional TPS and TVQ
    ''' defaults; this declaration does not say whether it is a percentage or an amount.
    ''' </summary>
    Public Shared ReadOnly Property RabaisMembre As GlobalKey(Of Decimal) = New GlobalKey(Of Decimal)("RabaisMembre", 5D)

    ''' <summary>
    '''     Informations du commerce
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property NomCommerce As GlobalKey(Of String) = New GlobalKey(Of String)("NOM_COMMERCE", KeyApplicationScope.General)

    ''' <summary>
    ''' Despite the property name, this value is stored under the string NomSuccursale.
    ''' </summary>
    Public Shared ReadOnly Property AdresseSuccursale As GlobalKey(Of String) = New GlobalKey(Of String) _
        ("NomSuccursale", KeyApplicationScope.General)

    Public Shared ReadOnly Property TelSuccursale As GlobalKey(Of String) = New GlobalKey(Of String) _
        ("TelSuccursale", KeyApplicationScope.General)

    ''' <summary>
    ''' A Guid key given only a scope; no default Guid is passed.
    ''' </summary>
    Public Shared ReadOnly Property SuccursaleID As GlobalKey(Of Guid) = New GlobalKey(Of Guid) _
        ("SuccursaleID", KeyApplicationScope.General)

    Public Shared ReadOnly Property URLSiteWeb As GlobalKey(Of String) =
        New GlobalKey(Of String)("URLSiteWeb", KeyApplicationScope.General)

    ''' <summary>
    '''     ID du fichier image du logo couleur du commerce
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property LogoCouleur As GlobalKey(Of Guid) = New GlobalKey(Of Guid)("LOGO_COULEUR", Guid.Empty)

    ''' <summary>
    '''     ID du fichier image du logo noir & blanc
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property LogoNoirEtBlanc As GlobalKey(Of Guid) = New GlobalKey(Of Guid)("LOGO_NOIRETBLANC", Guid.Empty)

    ''' <summary>
    ''' This key holds an Integer rather than the credentials themselves, and uses
    ''' KeyApplicationScope.Specific, while LogEmailCredentials below uses General.
    ''' </summary>
    Public Shared ReadOnly Property EmailCredentials As GlobalKey(Of Integer) _
        = New GlobalKey(Of Integer)("EMAIL_CREDENTIALS_ID", KeyApplicationScope.Specific)

    Public Shared ReadOnly Property SmtpServer As GlobalKey(Of String) =
        New GlobalKey(Of String)("SmtpServer", KeyApplicationScope.General)

    ''' <summary>
    ''' An Integer key given a scope rather than a default, so the port has no default number in
    ''' this declaration.
    ''' </summary>
    Public Shared ReadOnly Property SMTPPort As GlobalKey(Of Integer) =
        New GlobalKey(Of Integer)("SMTPPort", KeyApplicationScope.General)

    ''' <summary>
    ''' Specific scope, like EmailCredentials, while SmtpServer and SMTPPort around it use General.
    ''' </summary>
    Public Shared ReadOnly Property EmailCC As GlobalKey(Of String) =
        New GlobalKey(Of String)("EmailCC", KeyApplicationScope.Specific)


    Public Shared ReadOnly Property LogEmailCredentials As GlobalKey(Of Integer) _
        = New GlobalKey(Of Integer)("LOG_EMAIL_CREDENTIALS_ID", KeyApplicationScope.General)

    ''' <summary>
    ''' Stored under the shortened string CodeSalaireDef.
    ''' </summary>
    Public Shared ReadOnly Property CodeSalaireDefaut As GlobalKey(Of String) =
        New GlobalKey(Of String)("CodeSalaireDef", KeyApplicationScope.General)

    Public Shared ReadOnly Property CodeTempsSup As GlobalKey(Of String) =
        New GlobalKey(Of String)("CodeTempsSup", KeyApplicationScope.General)

    Public Shared ReadOnly Property CodeCongeFerie As GlobalKey(Of String) =
        New GlobalKey(Of String)("CodeCongeFerie", KeyApplicationScope.General)

    Public Shared ReadOnly Property TermePaiementClient As GlobalKey(Of Integer) =
        New GlobalKey(Of Integer)("TermePaiementClient", 1)

    ''' <summary>
    '''     Étiquette des fruits et légumes vracs.
    ''' </summary>
    ''' <returns>Étiquette des fruits et légumes vracs</returns>
    Public Shared ReadOnly Property VracTag As GlobalKey(Of Guid) =
        New GlobalKey(Of Guid)("VracTag", Guid.Empty)

    ''' <summary>
    ''' Both tag keys default to Guid.Empty, so code comparing against them has to treat the empty
    ''' Guid as the not-yet-set case.
    ''' </summary>
    Public Shared ReadOnly Property PlatsMaisonTag As GlobalKey(Of Guid) =
        New GlobalKey(Of Guid)("PlatsMaisonTag", Guid.Empty)

    ''' <summary>
    ''' The default is one bilingual literal, French then English, separated by " - ".
    ''' </summary>
    Public Shared ReadOnly Property TextAllergenes As GlobalKey(Of String) = _
        New GlobalKey(Of String)("TextAllergenes", "Peut contenir du blé, du seigle, de l'avoine, de l'orge, du soya, du sésame, des noix et des arachides. - May contain wheat, rye, oat, barley, soy, sesame, nuts and peanuts.")

    ''' <summary>
    '''     <para>Le type de logiciel comptable à utiliser.</para>
    '''     <para>
    '''         <c>Item1</c> Le type de l'interface de l'extension
    '''     </para>
    '''     <para>
    '''         <c>Item2</c> Le nom du fichier qui correspond à l'extension qui implémente cette interface.
    '''     </para>
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property LogicielComptableExtensionType As GlobalKey(Of Tuple(Of Integer, String)) _
        = New GlobalKey(Of Tuple(Of Integer, String))("LOGICIELCOMPTABLE_TYPE", KeyApplicationScope.General)

    ''' <summary>
    ''' A string-to-string map stored under a single key; this declaration fixes none of the map's
    ''' entry names.
    ''' </summary>
    Public Shared ReadOnly Property LogicielComptableConfig As GlobalKey(Of Dictionary(Of String, String)) _
        = New GlobalKey(Of Dictionary(Of String, String))("LOGICIELCOMPTABLE_CONFIG", KeyApplicationScope.General)

    ''' <summary>
    ''' The three keys below share the RO_TRAINING_ prefix: a flag defaulting to False, a two-hour
    ''' TimeSpan, and a duration of 120 whose unit is not stated here.
    ''' </summary>
    Public Shared ReadOnly Property ScheduledTrainingActive As GlobalKey(Of Boolean) _
        = New GlobalKey(Of Boolean)("RO_TRAINING_ACTIVE", False)

    Public Shared ReadOnly Property ScheduledTrainingTime As GlobalKey(Of TimeSpan) _
        = New GlobalKey(Of TimeSpan)("RO_TRAINING_TIME", TimeSpan.FromHours(2))

    Public Shared ReadOnly Property ScheduledTrainingDuration As GlobalKey(Of Integer) _
        = New GlobalKey(Of Integer)("RO_TRAINING_DURATION", 120)

    ''' <summary>
    ''' Builds a new AccountCredentials on every call, reading the three keys at that moment, so a
    ''' change to any of them shows on the next call. Email and Password are passed on as read,
    ''' while the token first goes through NullableUtil.NullIfEmpty.
    ''' </summary>
    Public Shared Function GetAccountCredentials() As AccountCredentials
        Return New AccountCredentials() _
        With _
        {.Email = ServeurActivationEmail.Value, .Password = ServeurActivationPassword.Value,
            .Token = NullableUtil.NullIfEmpty(ServeurActivation2FAToken.Value)}
    End Function

    ''' <summary>
    ''' The connection string has its own key type, built with no arguments, rather than a GlobalKey
    ''' or LocalKey.
    ''' </summary>
    Public Shared ReadOnly Property ConnectionString As ConnectionStringKey = New ConnectionStringKey()

    ''' <summary>
    ''' The central-server host, secure flag and token are LocalKeys, whereas the activation-server
    ''' settings above are GlobalKeys.
    ''' </summary>
    Public Shared ReadOnly Property CentralServerHost As LocalKey(Of String) = New LocalKey(Of String) _
        ("CENTRAL_SERVER_HOST", KeyApplicationScope.General)

    ''' <summary>
    ''' Defaults to False, the opposite of ServeurActivationSecure.
    ''' </summary>
    Public Shared ReadOnly Property CentralServerSecureConnection As LocalKey(Of Boolean) = New LocalKey(Of Boolean) _
        ("CENTRAL_SERVER_SECURE", False)

    ''' <summary>
    ''' The key string ends in _LOCAL, though the property name does not.
    ''' </summary>
    Public Shared ReadOnly Property CentralServerAuthenticationToken As LocalKey(Of String) =
        New LocalKey(Of String)("CENTRAL_SERVER_AUTH_TOKEN_LOCAL", KeyApplicationScope.General)

    ''' <summary>
    '''     <para>La version actuelle de Brivorio sur cette poste.</para>
    '''     <para>Maintenue à jour par un processus de mise à jour externe.</para>
    ''' </summary>
    Public Shared ReadOnly Property Version As GlobalKey(Of Version) = New GlobalKey(Of Version)("VERSION", Brivorio.Version.Zero)

    ''' <summary>
    '''     La version locale. Étant spécifique au côté client d'une installation Brivorio, cette touche est locale et n'est pas
    '''     partagée à travers SyncConfig.
    ''' </summary>
    Public Shared ReadOnly Property LocalVersion As LocalKey(Of Version) = New LocalKey(Of Version)("LOCAL_VERSION", Brivorio.Version.Zero)

    ''' <summary>
    '''     <para>La version actuelle du lanceur.</para>
    '''     <para>Maintenue à jour par un processus de mise à jour externe.</para>
    ''' </summary>
    Public Shared ReadOnly Property LauncherVersion As GlobalKey(Of Version) = New GlobalKey(Of Version)("LAUNCHER_VERSION", Brivorio.Version.Zero)

    ''' <summary>
    ''' Pairs with LauncherVersion the way LocalVersion pairs with Version: one GlobalKey and one
    ''' LocalKey per component, all defaulting to Brivorio.Version.Zero.
    ''' </summary>
    Public Shared ReadOnly Property LauncherLocalVersion As LocalKey(Of Version) = New LocalKey(Of Version)("LAUNCHER_LOCAL_VERSION", Brivorio.Version.Zero)

    ''' <summary>
    ''' Both installation flags default to False, so each reads False until something sets it.
    ''' </summary>
    Public Shared ReadOnly Property ServerInstallation As LocalKey(Of Boolean) = New LocalKey(Of Boolean)("SERVER_INSTALL", False)

    Public Shared ReadOnly Property LauncherInstallation As LocalKey(Of Boolean) = New LocalKey(Of Boolean)("LAUNCHER_INSTALL", False)

    ''' <summary>
    ''' BrivorioFolderName is a Const, so this default does not depend on initializer order. For a
    ''' 32-bit process on 64-bit Windows, SpecialFolder.ProgramFiles resolves to the "Program Files
    ''' (x86)" folder.
    ''' </summary>
    Public Shared ReadOnly Property InstallDirectory As LocalKey(Of String) =
        New LocalKey(Of String)("INSTALL_DIR", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), BrivorioFolderName))

    ''' <summary>
    ''' PosteID and PosteNonce are LocalKeys given a scope and no default value.
    ''' </summary>
    Public Shared ReadOnly Property PosteID As LocalKey(Of Guid) = New LocalKey(Of Guid)("POSTE_ID", KeyApplicationScope.General)

    Public Shared ReadOnly Property PosteNonce As LocalKey(Of Integer) = New LocalKey(Of Integer)("POSTE_NONCE", KeyApplicationScope.General)

    ''' <summary>
    ''' The GlobalKey log level defaults to Critical, and the LocalKey below defaults to Error.
    ''' </summary>
    Public Shared ReadOnly Property LogLevel As GlobalKey(Of LogLevel) = New GlobalKey(Of LogLevel)("LOG_LEVEL", Brivorio.Logging.LogLevel.Critical)

    Public Shared ReadOnly Property LogLevelLocal As LocalKey(Of LogLevel) = New LocalKey(Of LogLevel)("LOG_LEVEL_LOCAL", Brivorio.Logging.LogLevel.Error)

    ''' <summary>
    ''' The two size keys differ in type: CommonLogSize is an Integer defaulting to 10000, and
    ''' LocalLogSize is a Long defaulting to 1000000. Units are not stated here.
    ''' </summary>
    Public Shared ReadOnly Property CommonLogSize As GlobalKey(Of Integer) = New GlobalKey(Of Integer)("COMMON_LOG_SIZE", 10000)

    Public Shared ReadOnly Property LocalLogSize As LocalKey(Of Long) = New LocalKey(Of Long)("LOCAL_LOG_SIZE", 1000000L)

    Public Shared ReadOnly Property LogStackTrace As LocalKey(Of Boolean) = New LocalKey(Of Boolean)("LOG_STACKTRACE", False)

    Public Shared ReadOnly Property RecoveryMode As LocalKey(Of Boolean) = New LocalKey(Of Boolean)("RECOVERY_MODE", False)

    ''' <summary>
    '''     Les différents programmes Brivorio à lancer, ainsi que leur ordre de lancement. Se fier au
    '''     <see cref="ProgramLaunchAction" /> pour la clé du dictionnaire
    ''' </summary>
    Public Shared ReadOnly Property LaunchActions As GlobalKey(Of Dictionary(Of String, Integer)) _
        = New GlobalKey(Of Dictionary(Of String, Integer))("LAUNCHER_ACTIONS", New Dictionary(Of String, Integer)())

    ''' <summary>
    ''' Shared initializers run in declaration order. Every path property below is built with
    ''' Path.Combine on BrivorioDataDir, so this line must stay above them. Otherwise they would
    ''' combine Nothing, and Path.Combine throws ArgumentNullException. CommonApplicationData is
    ''' shared by all Windows users, so these files are per machine, not per user.
    ''' </summary>
    Public Shared ReadOnly Property BrivorioDataDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), BrivorioFolderName)

    ''' <summary>
    ''' Friend, unlike the other paths, so only code in this assembly can see where config.xml
    ''' lives.
    ''' </summary>
    Friend Shared ReadOnly Property LocalSettingsFile As String = Path.Combine(BrivorioDataDir, "config.xml")

    Public Shared ReadOnly Property LocalLogFile As String = Path.Combine(BrivorioDataDir, "Local.log")

    Public Shared ReadOnly Property CommonLogFile As String = Path.Combine(BrivorioDataDir, "Common.log")

    ''' <summary>
    ''' A Const relative path with a Windows backslash; no base directory is combined with it in
    ''' this class.
    ''' </summary>
    Public Const LauncherExeRelativePath As String = "Lanceur\Lanceur.exe"

    ''' <summary>
    ''' Cache and Cache.bak are sibling folders directly under BrivorioDataDir.
    ''' </summary>
    Public Shared ReadOnly Property LauncherCacheDir As String = Path.Combine(BrivorioDataDir, "Cache")

    Public Shared ReadOnly Property LauncherCacheBackupDir As String = Path.Combine(BrivorioDataDir, "Cache.bak")

    Public Shared ReadOnly Property LauncherIconsDir As String = Path.Combine(BrivorioDataDir, "Icons")

    Public Shared ReadOnly Property InstallerFile As String = Path.Combine(BrivorioDataDir, "Installateur.exe")

    ''' <summary>
    '''     <para>Le répertoire de sauvegarde automatique des bases de données.</para>
    '''     <para>Spécifie une valeur vide pour utiliser le répertoire par défaut de Brivorio</para>
    ''' </summary>
    ''' <returns>Répertoire de sauvegarde automatique de la BD</returns>
    Public Shared ReadOnly Property BackupDirectory As GlobalKey(Of String) =
        New GlobalKey(Of String)("BACKUP_DIR", Path.Combine(BrivorioDataDir, "Backups"))

    ''' <summary>
    ''' A fixed string, whereas BackupDirectory above is a GlobalKey whose default alone is computed
    ''' from BrivorioDataDir at type initialization.
    ''' </summary>
    Public Shared ReadOnly Property DatabaseDirectory As String = Path.Combine(BrivorioDataDir, "Databases")

    ''' <summary>
    ''' Dossier de sauvegarde des photos de livraison des commandes 
    ''' </summary>
    Public Shared ReadOnly Property LivraisonPhotoDirectory As String = Path.Combine(BrivorioDataDir, "LivraisonPhoto")

    ''' <summary>
    ''' Like the neighbouring folders, a fixed path, so moving it means changing this line or
    ''' BrivorioDataDir.
    ''' </summary>
    Public Shared ReadOnly Property ReceptionFactureDirectory As String = Path.Combine(BrivorioDataDir, "FacturePdf")

    Public Shared ReadOnly Property DocumentsFournisseurDirectory As String = Path.Combine(BrivorioDataDir, "DocumentsFournisseur")

    ''' <summary>
    ''' Unlike the fixed folders around it, this folder is a GlobalKey and can be changed in
    ''' configuration. BrivorioDataDir only supplies the default.
    ''' </summary>
    Public Shared ReadOnly Property RODataDirectory As GlobalKey(Of String) = New GlobalKey(Of String)("RODATA_DIR", Path.Combine(BrivorioDataDir, "ROData"))

    ''' <summary>
    ''' The service name and service executable path are Consts, so changing either needs a rebuild.
    ''' </summary>
    Public Const ServeurCentralServiceName As String = "BrivorioServeurCentral"

    Public Const CentralServerServiceExeRelativePath As String = "ServeurCentral\ServeurCentral.exe"

    ''' <summary>
    ''' This pfx path is under BrivorioDataDir, which is a separate location from the program root
    ''' named in the WebSocketSecureOnly summary for its certificate file.
    ''' </summary>
    Public Shared ReadOnly Property CentralServerCertificatePrivateKeyFile As String =
        Path.Combine(BrivorioDataDir, "cert.pfx")

    ''' <summary>
    ''' A fixed IP constant, separate from the configurable ServeurActivationHost key; nothing in
    ''' this class links the two.
    ''' </summary>
    Public Const ServeurActivationHostIP As String = "203.0.113.10"

    ''' <summary>
    ''' The activation-server and central-server port constants share the values 1204 and 1205, but
    ''' they are declared separately, so changing one pair leaves the other as it was.
    ''' </summary>
    Public Const ServeurActivationPort As Integer = 1204

    Public Const ServeurActivationPortSecure As Integer = 1205

    Public Const CNFInstancePort As Integer = 1202

    Public Const CNFDatabaseUserId As String = "guest"

    ''' <summary>
    ''' Token names in X- header form: two for the activation server and a distinct one for the
    ''' central server further down.
    ''' </summary>
    Public Const ServeurActivationAuthenticationTokenName As String = "X-Login-Token"

    Public Const ServeurActivationLocalTokenName As String = "X-Local-Token"

    ''' <summary>
    ''' Both InstallDirectory and BrivorioDataDir append this name, so changing it moves the install
    ''' folder and the data folder together.
    ''' </summary>
    Public Const BrivorioFolderName As String = "Brivorio"

    Public Const BrivorioUrlScheme As String = "brivorio"

    Public Const CentralServerPort As Integer = 1204

    Public Const CentralServerPortSecure As Integer = 1205

    Public Const CentralServerAuthenticationTokenName As String = "X-Authentication-Token"

    ''' <summary>
    ''' Device settings, initialized on this class's own first use and, unlike Config, without a
    ''' private constructor. Most devices have an Enable flag plus an extension-type key, while the
    ''' camera has a resolution instead.
    ''' </summary>
    Public Class Hardware
        Public Shared ReadOnly Property EnableScanner As LocalKey(Of Boolean) = _
            New LocalKey(Of Boolean)("ENABLE_S", False)

        Public Shared ReadOnly Property EnableScannerScale As LocalKey(Of Boolean) = _
            New LocalKey(Of Boolean)("ENABLE_SS", False)

        ''' <summary>
        ''' The labeling scale's flag and extension type are GlobalKeys, while every other device
        ''' flag in this class is a LocalKey.
        ''' </summary>
        Public Shared ReadOnly Property EnableLabelingScale As GlobalKey(Of Boolean) =
            New GlobalKey(Of Boolean)("ENABLE_LS", False)

        Public Shared ReadOnly Property EnableLineDisplay As LocalKey(Of Boolean) = _
            New LocalKey(Of Boolean)("ENABLE_LD", False)

        Public Shared ReadOnly Property EnableCashDrawer As LocalKey(Of Boolean) = _
            New LocalKey(Of Boolean)("ENABLE_CD", False)

        Public Shared ReadOnly Property EnablePosPrinter As LocalKey(Of Boolean) = _
            New LocalKey(Of Boolean)("ENABLE_POSP", False)

        Public Shared ReadOnly Property EnableTPV As LocalKey(Of Boolean) = _
             New LocalKey(Of Boolean)("ENABLE_TPV", False)

        Public Shared ReadOnly Property EnableFingerprintSensor As LocalKey(Of Boolean) =
            New LocalKey(Of Boolean)("ENABLE_FINGERPRINT_SENSOR", False)

        Public Shared ReadOnly Property EnableCamera As LocalKey(Of Boolean) = New LocalKey(Of Boolean)("ENABLE_CAMERA", False)

        ''' <summary>
        ''' Extension types use the same Tuple(Of Integer, String) shape described on
        ''' LogicielComptableExtensionType, and each is given KeyApplicationScope.General with no
        ''' default.
        ''' </summary>
        Public Shared ReadOnly Property ScannerExtensionType As LocalKey(Of Tuple(Of Integer, String)) = _
            New LocalKey(Of Tuple(Of Integer, String))("S_EXT_TYPE", KeyApplicationScope.General)

        Public Shared ReadOnly Property ScannerScaleExtensionType As LocalKey(Of Tuple(Of Integer, String)) = _
            New LocalKey(Of Tuple(Of Integer, String))("SS_EXT_TYPE", KeyApplicationScope.General)

        Public Shared ReadOnly Property LabelingScaleExtensionType As GlobalKey(Of Tuple(Of Integer, String)) =
            New GlobalKey(Of Tuple(Of Integer, String))("LS_EXT_TYPE", KeyApplicationScope.General)
        Public Shared ReadOnly Property LineDisplayExtensionType As LocalKey(Of Tuple(Of Integer, String)) = _
            New LocalKey(Of Tuple(Of Integer, String))("LD_EXT_TYPE", KeyApplicationScope.General)

        Public Shared ReadOnly Property CashDrawerExtensionType As LocalKey(Of Tuple(Of Integer, String)) = _
            New LocalKey(Of Tuple(Of Integer, String))("CD_EXT_TYPE", KeyApplicationScope.General)

        Public Shared ReadOnly Property PosPrinterExtensionType As LocalKey(Of Tuple(Of Integer, String)) = _
           New LocalKey(Of Tuple(Of Integer, String))("POSP_EXT_TYPE", KeyApplicationScope.General)

        Public Shared ReadOnly Property TPVExtensionType As LocalKey(Of Tuple(Of Integer, String)) = _
           New LocalKey(Of Tuple(Of Integer, String))("TPV_EXT_TYPE", KeyApplicationScope.General)

        Public Shared ReadOnly Property FingerprintSensorExtensionType As LocalKey(Of Tuple(Of Integer, String)) = _
           New LocalKey(Of Tuple(Of Integer, String))("FPS_EXT_TYPE", KeyApplicationScope.General)

        ''' <summary>
        ''' A System.Drawing.Size defaulting to 640 by 480, built once at type initialization.
        ''' </summary>
        Public Shared ReadOnly Property CameraResolution As LocalKey(Of Size) =
            New LocalKey(Of Size)("CAMERA_RESOLUTION", New Size(640, 480))

        Public Shared ReadOnly Property ScaleBeepOnWeightRead _
            As LocalKey(Of Boolean) = New LocalKey(Of Boolean)("SCALE_BEEP", True)

        ''' <summary>
        ''' A single printer name with a literal default, beside LabelPrinterNames below, which maps
        ''' Integer keys to names and starts empty.
        ''' </summary>
        Public Shared ReadOnly Property LabelPrinterName _
            As LocalKey(Of String) = New LocalKey(Of String)("LABEL_PRINTER_NAME", "\,ONSCREEN")

        Public Shared ReadOnly Property LabelPrinterNames _
            As LocalKey(Of Dictionary(Of Integer, String)) =
                New LocalKey(Of Dictionary(Of Integer, String))("ETQ_LABEL_PRINTER_NAME", New Dictionary(Of Integer, String))

        ''' <summary>
        ''' The Creation variants default higher than the plain ones, 0.8 against 0.5, for both
        ''' security level and quality.
        ''' </summary>
        Public Shared ReadOnly Property FingerprintSecurityLevel As LocalKey(Of Decimal) _
             = New LocalKey(Of Decimal)("FingerprintSecurityLevel", 0.5D)

        Public Shared ReadOnly Property FingerprintSecurityLevelCreation As LocalKey(Of Decimal) _
             = New LocalKey(Of Decimal)("FingerprintSecurityLevelCreation", 0.8D)

        Public Shared ReadOnly Property FingerprintQuality As LocalKey(Of Decimal) _
            = New LocalKey(Of Decimal)("FingerprintQuality", 0.5D)

        Public Shared ReadOnly Property FingerprintQualityCreation As LocalKey(Of Decimal) _
            = New LocalKey(Of Decimal)("FingerprintQualityCreation", 0.8D)
    End Class

    ''' <summary>
    ''' Accounting settings: all 17 members are GlobalKey(Of String) defaulting to String.Empty, and
    ''' every key string starts with ADX_. Like Hardware, this class initializes separately on first
    ''' use.
    ''' </summary>
    Public Class LogicielComptable
        Public Shared ReadOnly Property NumCompteClientPart As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteClientPart", String.Empty)

        Public Shared ReadOnly Property NumCompteClientCommer As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteClientCommer", String.Empty)

        Public Shared ReadOnly Property NumCompteCaisse As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteCaisse", String.Empty)

        Public Shared ReadOnly Property NumCompteVente As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteVente", String.Empty)

        Public Shared ReadOnly Property NumCompteTPSaPayer As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteTPSaPayer", String.Empty)

        Public Shared ReadOnly Property NumCompteTVQaPayer As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteTVQaPayer", String.Empty)

        Public Shared ReadOnly Property NumCompteArgentComptant As GlobalKey(Of String) _
             = New GlobalKey(Of String)("ADX_NumCompteArgentComptant", String.Empty)

        Public Shared ReadOnly Property NumCompteDonation As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteDonation", String.Empty)

        Public Shared ReadOnly Property NumCompteFourn As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteFourn", String.Empty)

        Public Shared ReadOnly Property NumCompteTransport As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteTransport", String.Empty)

        Public Shared ReadOnly Property NumCompteEscompte As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteEscompte", String.Empty)

        ''' <summary>
        ''' NumCompteTPS and NumCompteTVQ are keys distinct from NumCompteTPSaPayer and
        ''' NumCompteTVQaPayer above, each with its own stored value.
        ''' </summary>
        Public Shared ReadOnly Property NumCompteTPS As GlobalKey(Of String) _
           = New GlobalKey(Of String)("ADX_NumCompteTPS", String.Empty)

        Public Shared ReadOnly Property NumCompteTVQ As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteTVQ", String.Empty)

        Public Shared ReadOnly Property NumCompteConsigne As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteConsigne", String.Empty)

        Public Shared ReadOnly Property NumCompteConsigneActif As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumCompteConsigneActif", String.Empty)

        Public Shared ReadOnly Property NumComptePourboire As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_NumComptePourboire", String.Empty)

        Public Shared ReadOnly Property LotNumber As GlobalKey(Of String) _
            = New GlobalKey(Of String)("ADX_LotNumber", String.Empty)

    End Class
End Class
End Namespace
