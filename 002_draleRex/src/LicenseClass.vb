''' <summary>
''' What the registration screens show and send: the trial days left and the store the key is
''' registered to, read from the point-of-sale Configuration through StoreInfoClass. DB must be
''' set before New.
''' </summary>
Public Class LicenseClass
    Public Property TrialDaysLeft As Integer
    Public Property StoreID As Integer
    Public Property StoreName As String
    Public Property StorePhone As String
    Public Property StoreEmail As String

    Public Sub New(ByVal DaysLeft As Integer)
        TrialDaysLeft = DaysLeft
        Dim Store As New StoreInfoClass
        StoreID = Store.ID
        StoreName = Store.Name
        StorePhone = Store.Phone
        StoreEmail = Store.Email
    End Sub

    ''' <summary>
    ''' Empty when the store can be registered; otherwise says which detail is missing.
    ''' </summary>
    Public Function StoreInformationIsValid() As String
        If String.IsNullOrEmpty(StoreName) Then Return "The store name is missing."
        If String.IsNullOrEmpty(StorePhone) Then Return "The store phone number is missing."
        Return String.Empty
    End Function
End Class
