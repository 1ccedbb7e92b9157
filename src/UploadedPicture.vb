' Records one uploaded photo. The constructor sets its ID, source file name and service;
' UploadedPhotoInfo starts as Nothing until assigned.
Imports FlickrNet

Public Class UploadedPicture
    Public UploadedPhotoID As String
    Public OriginalFileName As String
    Public PhotoServiceUsed As Settings.SupportedServiceList
    Public UploadedPhotoInfo As PhotoInfo

    Public Sub New(ByVal PhotoID As String, ByVal FileName As String, ByVal ServiceUsed As Settings.SupportedServiceList)
        UploadedPhotoID = PhotoID
        OriginalFileName = FileName
        PhotoServiceUsed = ServiceUsed
    End Sub
End Class
