' Business-layer wrapper that forwards reads and writes of the locally stored licence record to
' the data-layer class of the same name, using one instance per object. Save and Update skip the
' data layer for a Nothing argument and then return 0, the Integer default.
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Namespace Chk_Net.BusinessLayer
    Public Class CLS_LocalLicense
        Dim LocalLicenseDAL As CoreFoundation.CHK_NET.DataLayer.CLS_LocalLicense = New LORVAVEX.MINETRA.CoreFoundation.CHK_NET.DataLayer.CLS_LocalLicense()

        Public Function GetEntityObject() As CLS_LocalLicenseInfo
            Return LocalLicenseDAL.GetEntityObject()
        End Function

        Public Function Save(LocalLicenseInfo As CLS_LocalLicenseInfo) As Integer
            If LocalLicenseInfo Is Nothing Then

            Else
                Return LocalLicenseDAL.Save(LocalLicenseInfo)
            End If
        End Function
        Public Function SaveDbMinetraLocal(LicenseInfo As CLS_LicenseInfo) As Integer
            Return LocalLicenseDAL.SaveDbMinetraLocal(LicenseInfo)
        End Function

        Public Function Update(LocalLicenseInfo As CLS_LocalLicenseInfo) As Integer
            If LocalLicenseInfo Is Nothing Then

            Else
                Return LocalLicenseDAL.Update(LocalLicenseInfo)
            End If
        End Function
    End Class
End Namespace
