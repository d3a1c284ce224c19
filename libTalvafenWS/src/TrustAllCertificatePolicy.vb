Imports System
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Certificate policy the Talvafen_WS constructors install for every HTTPS request in the process.
''' </summary>
Public Class TrustAllCertificatePolicy
    Implements System.Net.ICertificatePolicy

    Public Items As Object()

    ''' <summary>
    ''' Returns True only when problem is 0, so any certificate the runtime flags with an error is
    ''' rejected.
    ''' </summary>
    Public Function CheckValidationResult(ByVal sp As ServicePoint,ByVal cert As X509Certificate,ByVal req As WebRequest,ByVal problem As Integer) As Boolean Implements ICertificatePolicy.CheckValidationResult
        Return problem = 0 ' Accept only certificates without problems
    End Function
End Class
