' Wraps the desktop and mobile licence loaders of Licence, turning their exceptions into a
' LicenceLoaderResult of three flags. Both methods follow the same order: try to load, classify
' any failure, then create a demo licence whenever loading did not succeed, and finally report
' what happened.
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security

''' <summary>
''' Class that should be used to load the licences.
''' </summary>
Public Class LicenceLoader
    Public Shared Function LoadDesktopClientsLicence() As LicenceLoaderResult
        Dim isLicenceValid As Boolean = False
        Dim isLicenceFileExisting As Boolean = True
        Dim isLicenceExpired As Boolean = False
        Try
            ' The loader's Boolean return is the validity flag; any exception leaves it False.
            isLicenceValid = Licence.LoadDesktopClientsLicence()
        Catch ex As LicenceException
            If ex.MessageID = LicenceException.ExMsg.KeyFileMissing Then
                ' A missing key file is reported through IsLicenceFileExisting = False, and
                ' IsLicenceValid stays False.
                isLicenceFileExisting = False
            ElseIf ex.MessageID = LicenceException.ExMsg.KeyFileCustomerMismatch Then
                ' A customer mismatch is reported through the IsLicenceExpired flag.
                isLicenceExpired = True
            Else
                isLicenceValid = False
            End If

        Catch ex As Exception
            isLicenceValid = False
        End Try
        If Not isLicenceValid Then
            ' Runs for every non-valid outcome, including a plain False return with no exception;
            ' the result still reports IsLicenceValid False, so callers can tell that the demo
            ' licence is in use.
            Licence.CreateDesktopClientsDemoLicence()
        End If
        Return New LicenceLoaderResult With {
            .IsLicenceFileExisting = isLicenceFileExisting,
            .IsLicenceValid = isLicenceValid,
            .IsLicenceExpired = isLicenceExpired
        }
    End Function

    Public Shared Function LoadMobileClientsLicence() As LicenceLoaderResult
        Dim isLicenceValid As Boolean = False
        Dim isLicenceFileExisting As Boolean = True
        Dim isLicenceExpired As Boolean = False
        Try
            isLicenceValid = Licence.LoadMobileClientsLicence()
        Catch ex As LicenceException
            If ex.MessageID = LicenceException.ExMsg.KeyFileMissing Then
                isLicenceFileExisting = False
            ElseIf ex.MessageID = LicenceException.ExMsg.KeyFileCustomerMismatch Then
                isLicenceExpired = True
            Else
                isLicenceValid = False
            End If
        Catch ex As Exception
            isLicenceValid = False
        End Try
        If Not isLicenceValid Then
            Licence.CreateMobileClientsDemoLicence()
        End If
        Return New LicenceLoaderResult With {
            .IsLicenceFileExisting = isLicenceFileExisting,
            .IsLicenceValid = isLicenceValid,
            .IsLicenceExpired = isLicenceExpired
        }
    End Function

    ''' <summary>
    ''' Its fields all default to False when the structure is not explicitly filled.
    ''' </summary>
    Public Structure LicenceLoaderResult
        Public IsLicenceValid As Boolean
        Public IsLicenceFileExisting As Boolean
        Public IsLicenceExpired As Boolean
    End Structure
End Class
