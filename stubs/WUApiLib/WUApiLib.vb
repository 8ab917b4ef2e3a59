' Stand-in for WUApiLib, the Windows Update Agent's COM type library (Windows only): declarations
' of the types and members that SelmeTo uses. There is no COM here, so nothing implements them;
' SelmeTo creates its objects from ProgIDs, which fail on this machine.
Namespace WUApiLib
    Public Enum OperationResultCode
        orcNotStarted = 0
        orcInProgress = 1
        orcSucceeded = 2
        orcSucceededWithErrors = 3
        orcFailed = 4
        orcAborted = 5
    End Enum

    Public Enum DownloadPriority
        dpLow = 1
        dpNormal = 2
        dpHigh = 3
    End Enum

    Public Interface IUpdateIdentity
        ReadOnly Property UpdateID As String
    End Interface

    Public Interface IUpdate
        ReadOnly Property Identity As IUpdateIdentity
        ReadOnly Property IsInstalled As Boolean
        ReadOnly Property Title As String
        Sub AcceptEula()
    End Interface

    Public Interface UpdateCollection
        Inherits System.Collections.IEnumerable
        ReadOnly Property Count As Integer
        Function Add(value As IUpdate) As Integer
    End Interface

    Public Interface ISearchResult
        ReadOnly Property ResultCode As OperationResultCode
        ReadOnly Property Updates As UpdateCollection
    End Interface

    Public Interface IUpdateSearcher
        Property ClientApplicationID As String
        Property Online As Boolean
        Function Search(criteria As String) As ISearchResult
    End Interface

    Public Interface IDownloadResult
        ReadOnly Property ResultCode As OperationResultCode
    End Interface

    Public Interface UpdateDownloader
        Property ClientApplicationID As String
        Property Priority As DownloadPriority
        Property Updates As UpdateCollection
        Function Download() As IDownloadResult
    End Interface

    Public Interface IInstallationResult
        ReadOnly Property ResultCode As OperationResultCode
        ReadOnly Property RebootRequired As Boolean
    End Interface

    Public Interface IUpdateInstaller
        Property ClientApplicationID As String
        Property Updates As UpdateCollection
        ReadOnly Property RebootRequiredBeforeInstallation As Boolean
        Function Install() As IInstallationResult
    End Interface

    ''' <summary>
    ''' Unlike the interop type, whose CoClass attribute lets New UpdateSession() create the COM
    ''' object, this bare interface cannot be created with New; UpdateCollection and
    ''' UpdateDownloader differ in the same way.
    ''' </summary>
    Public Interface UpdateSession
        Property ClientApplicationID As String
        Function CreateUpdateSearcher() As IUpdateSearcher
        Function CreateUpdateDownloader() As UpdateDownloader
        Function CreateUpdateInstaller() As IUpdateInstaller
    End Interface
End Namespace
