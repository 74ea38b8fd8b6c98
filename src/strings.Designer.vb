<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class strings

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Sub New()
        MyBase.New()
    End Sub

    '<summary>
    '  Returns the cached ResourceManager instance used by this class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GALLETO.strings", GetType(strings).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '<summary>
    '  Overrides the current thread's CurrentUICulture property for all
    '  resource lookups using this strongly typed resource class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Friend Shared ReadOnly Property _Stop() As String
        Get
            Return ResourceManager.GetString("Stop", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property _To() As String
        Get
            Return ResourceManager.GetString("To", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AbortBeforeDisconnect() As String
        Get
            Return ResourceManager.GetString("AbortBeforeDisconnect", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AbortConfirm() As String
        Get
            Return ResourceManager.GetString("AbortConfirm", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Aborting() As String
        Get
            Return ResourceManager.GetString("Aborting", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AccessDenied() As String
        Get
            Return ResourceManager.GetString("AccessDenied", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AccessDeniedEx() As String
        Get
            Return ResourceManager.GetString("AccessDeniedEx", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AddingNewTextExtension() As String
        Get
            Return ResourceManager.GetString("AddingNewTextExtension", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AddingNewTextExtensionTitle() As String
        Get
            Return ResourceManager.GetString("AddingNewTextExtensionTitle", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property BigFiles() As String
        Get
            Return ResourceManager.GetString("BigFiles", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property branchError() As String
        Get
            Return ResourceManager.GetString("branchError", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ChangingRemoteFolder() As String
        Get
            Return ResourceManager.GetString("ChangingRemoteFolder", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ChrDirFailed() As String
        Get
            Return ResourceManager.GetString("ChrDirFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConfirmDelCon() As String
        Get
            Return ResourceManager.GetString("ConfirmDelCon", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConfirmDeleteMultipleFiles() As String
        Get
            Return ResourceManager.GetString("ConfirmDeleteMultipleFiles", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConfirmDeleteSingleFile() As String
        Get
            Return ResourceManager.GetString("ConfirmDeleteSingleFile", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Connect() As String
        Get
            Return ResourceManager.GetString("Connect", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Connected() As String
        Get
            Return ResourceManager.GetString("Connected", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConnectingTo() As String
        Get
            Return ResourceManager.GetString("ConnectingTo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConnectionFailed() As String
        Get
            Return ResourceManager.GetString("ConnectionFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConnectionList() As String
        Get
            Return ResourceManager.GetString("ConnectionList", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConnectionLost() As String
        Get
            Return ResourceManager.GetString("ConnectionLost", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CreatingNewFolder() As String
        Get
            Return ResourceManager.GetString("CreatingNewFolder", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CreatingRemoteFolder() As String
        Get
            Return ResourceManager.GetString("CreatingRemoteFolder", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property deldirhiddenfile() As String
        Get
            Return ResourceManager.GetString("deldirhiddenfile", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Deleting() As String
        Get
            Return ResourceManager.GetString("Deleting", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Disconnect() As String
        Get
            Return ResourceManager.GetString("Disconnect", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DisconnectFailed() As String
        Get
            Return ResourceManager.GetString("DisconnectFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DisconnectNow() As String
        Get
            Return ResourceManager.GetString("DisconnectNow", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DownloadFailed() As String
        Get
            Return ResourceManager.GetString("DownloadFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Downloading() As String
        Get
            Return ResourceManager.GetString("Downloading", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Drive() As String
        Get
            Return ResourceManager.GetString("Drive", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DriveNotReady() As String
        Get
            Return ResourceManager.GetString("DriveNotReady", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property edit() As String
        Get
            Return ResourceManager.GetString("edit", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property editnotepad() As String
        Get
            Return ResourceManager.GetString("editnotepad", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property EmptyEntryName() As String
        Get
            Return ResourceManager.GetString("EmptyEntryName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property EmptyHostName() As String
        Get
            Return ResourceManager.GetString("EmptyHostName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property EmptyUsername() As String
        Get
            Return ResourceManager.GetString("EmptyUsername", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property EnterNewFolderName() As String
        Get
            Return ResourceManager.GetString("EnterNewFolderName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ErrorReported() As String
        Get
            Return ResourceManager.GetString("ErrorReported", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ErrorReportedMessaage() As String
        Get
            Return ResourceManager.GetString("ErrorReportedMessaage", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ExceptionMsg() As String
        Get
            Return ResourceManager.GetString("ExceptionMsg", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property explore() As String
        Get
            Return ResourceManager.GetString("explore", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property File() As String
        Get
            Return ResourceManager.GetString("File", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property fileExists() As String
        Get
            Return ResourceManager.GetString("fileExists", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FileFolder() As String
        Get
            Return ResourceManager.GetString("FileFolder", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FirewallEmptyError() As String
        Get
            Return ResourceManager.GetString("FirewallEmptyError", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FirewallPortError() As String
        Get
            Return ResourceManager.GetString("FirewallPortError", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FirewallUsernameEmpty() As String
        Get
            Return ResourceManager.GetString("FirewallUsernameEmpty", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FtpCopyDirWarning() As String
        Get
            Return ResourceManager.GetString("FtpCopyDirWarning", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FtpCopyDirWarningProxy() As String
        Get
            Return ResourceManager.GetString("FtpCopyDirWarningProxy", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FtpOperationInProgess() As String
        Get
            Return ResourceManager.GetString("FtpOperationInProgess", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FtpRemoteListing() As String
        Get
            Return ResourceManager.GetString("FtpRemoteListing", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property gotoPrompt() As String
        Get
            Return ResourceManager.GetString("gotoPrompt", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property gotoTitle() As String
        Get
            Return ResourceManager.GetString("gotoTitle", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property HARDDISK() As String
        Get
            Return ResourceManager.GetString("HARDDISK", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property HELPFILE() As String
        Get
            Return ResourceManager.GetString("HELPFILE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Hours() As String
        Get
            Return ResourceManager.GetString("Hours", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property InvalidPort() As String
        Get
            Return ResourceManager.GetString("InvalidPort", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property InvalidSourceDir() As String
        Get
            Return ResourceManager.GetString("InvalidSourceDir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property KB() As String
        Get
            Return ResourceManager.GetString("KB", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property KBS() As String
        Get
            Return ResourceManager.GetString("KBS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Minutes() As String
        Get
            Return ResourceManager.GetString("Minutes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MkDirFailed() As String
        Get
            Return ResourceManager.GetString("MkDirFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MyComputer() As String
        Get
            Return ResourceManager.GetString("MyComputer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NA() As String
        Get
            Return ResourceManager.GetString("NA", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NetworkDrive() As String
        Get
            Return ResourceManager.GetString("NetworkDrive", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NETWORKDRIVE2() As String
        Get
            Return ResourceManager.GetString("NETWORKDRIVE2", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NewFolder() As String
        Get
            Return ResourceManager.GetString("NewFolder", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NewName() As String
        Get
            Return ResourceManager.GetString("NewName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NoConnection() As String
        Get
            Return ResourceManager.GetString("NoConnection", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NoDestDir() As String
        Get
            Return ResourceManager.GetString("NoDestDir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NoItemSelection() As String
        Get
            Return ResourceManager.GetString("NoItemSelection", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NoSourceDir() As String
        Get
            Return ResourceManager.GetString("NoSourceDir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NotConnected() As String
        Get
            Return ResourceManager.GetString("NotConnected", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property OneOrMoreItemRequired() As String
        Get
            Return ResourceManager.GetString("OneOrMoreItemRequired", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property open() As String
        Get
            Return ResourceManager.GetString("open", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property openwith() As String
        Get
            Return ResourceManager.GetString("openwith", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property OverwriteLocal() As String
        Get
            Return ResourceManager.GetString("OverwriteLocal", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property play() As String
        Get
            Return ResourceManager.GetString("play", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property preview() As String
        Get
            Return ResourceManager.GetString("preview", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property print() As String
        Get
            Return ResourceManager.GetString("print", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RAMDRIVE() As String
        Get
            Return ResourceManager.GetString("RAMDRIVE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Ready() As String
        Get
            Return ResourceManager.GetString("Ready", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Recon() As String
        Get
            Return ResourceManager.GetString("Recon", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property remoteDeleteFailure() As String
        Get
            Return ResourceManager.GetString("remoteDeleteFailure", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RemoteDirMustExist() As String
        Get
            Return ResourceManager.GetString("RemoteDirMustExist", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RemoteListingFailed() As String
        Get
            Return ResourceManager.GetString("RemoteListingFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property REMOVABLEDISK() As String
        Get
            Return ResourceManager.GetString("REMOVABLEDISK", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RemovableMedia() As String
        Get
            Return ResourceManager.GetString("RemovableMedia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RenameFailed() As String
        Get
            Return ResourceManager.GetString("RenameFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RenamingItem() As String
        Get
            Return ResourceManager.GetString("RenamingItem", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RenamingRemoteItem() As String
        Get
            Return ResourceManager.GetString("RenamingRemoteItem", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_APPNAME() As String
        Get
            Return ResourceManager.GetString("RES_APPNAME", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_CONALREADYEXISTS() As String
        Get
            Return ResourceManager.GetString("RES_CONALREADYEXISTS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_DOMAIN_ERROR() As String
        Get
            Return ResourceManager.GetString("RES_DOMAIN_ERROR", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_DOMAIN_ERROR_UNSPECIFIED() As String
        Get
            Return ResourceManager.GetString("RES_DOMAIN_ERROR_UNSPECIFIED", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_DOMAIN_SUCCESS() As String
        Get
            Return ResourceManager.GetString("RES_DOMAIN_SUCCESS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_ERM_REGBADKEY() As String
        Get
            Return ResourceManager.GetString("RES_ERM_REGBADKEY", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_ERM_REGENCRYPTERROR() As String
        Get
            Return ResourceManager.GetString("RES_ERM_REGENCRYPTERROR", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_ERM_REGINVALIDKEY() As String
        Get
            Return ResourceManager.GetString("RES_ERM_REGINVALIDKEY", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_ERM_REGINVALIDSERIAL() As String
        Get
            Return ResourceManager.GetString("RES_ERM_REGINVALIDSERIAL", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_ERM_REGNONAME() As String
        Get
            Return ResourceManager.GetString("RES_ERM_REGNONAME", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_ERROR() As String
        Get
            Return ResourceManager.GetString("RES_ERROR", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_ERT_REGISTER() As String
        Get
            Return ResourceManager.GetString("RES_ERT_REGISTER", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_EXECXUTE() As String
        Get
            Return ResourceManager.GetString("RES_EXECXUTE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_MUSTBUYWEBSOL() As String
        Get
            Return ResourceManager.GetString("RES_MUSTBUYWEBSOL", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_MUSTENTERCODE() As String
        Get
            Return ResourceManager.GetString("RES_MUSTENTERCODE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_NA() As String
        Get
            Return ResourceManager.GetString("RES_NA", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_NEEDDISPLAYNAME() As String
        Get
            Return ResourceManager.GetString("RES_NEEDDISPLAYNAME", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_NOBATCHINFO() As String
        Get
            Return ResourceManager.GetString("RES_NOBATCHINFO", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_NOCONNECTION() As String
        Get
            Return ResourceManager.GetString("RES_NOCONNECTION", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_NOIMPORTS() As String
        Get
            Return ResourceManager.GetString("RES_NOIMPORTS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_PROVIDEDOMAIN() As String
        Get
            Return ResourceManager.GetString("RES_PROVIDEDOMAIN", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_PROVIDEHOST() As String
        Get
            Return ResourceManager.GetString("RES_PROVIDEHOST", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_PROVIDEUSERNAME() As String
        Get
            Return ResourceManager.GetString("RES_PROVIDEUSERNAME", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_REFRESHWEBSOL() As String
        Get
            Return ResourceManager.GetString("RES_REFRESHWEBSOL", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_SELECT1CON() As String
        Get
            Return ResourceManager.GetString("RES_SELECT1CON", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_TIMEBOMB_EXPIRED() As String
        Get
            Return ResourceManager.GetString("RES_TIMEBOMB_EXPIRED", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_USERNAME() As String
        Get
            Return ResourceManager.GetString("RES_USERNAME", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_VIDEOTRON() As String
        Get
            Return ResourceManager.GetString("RES_VIDEOTRON", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_WARNING() As String
        Get
            Return ResourceManager.GetString("RES_WARNING", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RES_XCEED_LICENSE_ERROR() As String
        Get
            Return ResourceManager.GetString("RES_XCEED_LICENSE_ERROR", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Seconds() As String
        Get
            Return ResourceManager.GetString("Seconds", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ServerMsg() As String
        Get
            Return ResourceManager.GetString("ServerMsg", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SingleItemRequired() As String
        Get
            Return ResourceManager.GetString("SingleItemRequired", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SiteUploadNbFiles() As String
        Get
            Return ResourceManager.GetString("SiteUploadNbFiles", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SiteUploadNoFiles() As String
        Get
            Return ResourceManager.GetString("SiteUploadNoFiles", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property StartPageNotFound1() As String
        Get
            Return ResourceManager.GetString("StartPageNotFound1", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property StartPageNotFound2() As String
        Get
            Return ResourceManager.GetString("StartPageNotFound2", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property StartPageNotFound3() As String
        Get
            Return ResourceManager.GetString("StartPageNotFound3", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SystemFolder() As String
        Get
            Return ResourceManager.GetString("SystemFolder", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property TransferComplete() As String
        Get
            Return ResourceManager.GetString("TransferComplete", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property UNKNOWN() As String
        Get
            Return ResourceManager.GetString("UNKNOWN", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property UnknownExtension() As String
        Get
            Return ResourceManager.GetString("UnknownExtension", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property UploadFailed() As String
        Get
            Return ResourceManager.GetString("UploadFailed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Uploading() As String
        Get
            Return ResourceManager.GetString("Uploading", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property uploadSiteDone() As String
        Get
            Return ResourceManager.GetString("uploadSiteDone", resourceCulture)
        End Get
    End Property
End Class
