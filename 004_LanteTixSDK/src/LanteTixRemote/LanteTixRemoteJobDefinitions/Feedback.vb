' Groups what happens after a job runs: whether a report and the results are mailed or uploaded.
' Each has its own contact information, and compression is on by default for both uploads.
Imports System.ComponentModel

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions
Public Class Feedback

    ''' <summary>
    ''' Both contact objects are created with the instance, so they are not Nothing on a freshly
    ''' constructed Feedback.
    ''' </summary>
    <Description("The contact information used to process a generated report.")>
    Public Property ContactInformationReport As New ContactInformation

    <Description("The contact information used to process the result file.")>
    Public Property ContactInformationResults As New ContactInformation

    <Description("Defines if a report should be mailed.")>
    Public Property MailReport As Boolean = False

    <Description("Defines if the results should be mailed.")>
    Public Property MailResults As Boolean = False

    <Description("Defines if a report should be uploaded.")>
    Public Property UploadReport As Boolean = False

    ''' <summary>
    ''' All mail and upload switches default to False, so a new instance sends nothing.
    ''' </summary>
    <Description("If true, the report will be zipped before the upload.")>
    Public Property CompressReportForUpload As Boolean = True

    <Description("Defines if the results should be uploaded.")>
    Public Property UploadResults As Boolean = False

    <Description("If true, the results will be zipped before the upload.")>
    Public Property CompressResultsForUpload As Boolean = True

End Class
End Namespace
