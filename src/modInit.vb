''' <summary>
''' Starts frmCenter's geolocation background worker only when it is idle, and writes a lookup
''' result into the home-network labels.
''' </summary>
Module modInit
    Private Delegate Sub UpdateIPCountryDelegate(ByRef Arr() As String, ByRef succ As Boolean)

    Public Sub GetGeo()
        If frmCenter.BackgroundWorkerGetGeo.IsBusy <> True Then
            frmCenter.BackgroundWorkerGetGeo.RunWorkerAsync()
        End If
    End Sub

    Private Sub UpdateIPCountry(ByRef arr() As String, ByRef succ As Boolean)
        If succ = True Then
            ' arr holds the IP at index 0 and the country at index 2; index 1 is not read.
            frmCenter.lblHomeNetworkCountryValue.Text = arr(2) 'THIS is the home network country
            frmCenter.lblHomeNetworkIPValue.Text = arr(0)
        Else
            frmCenter.lblHomeNetworkCountryValue.Text = "Unkown"
            frmCenter.lblHomeNetworkIPValue.Text = "Err"
        End If
    End Sub
End Module
