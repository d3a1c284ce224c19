Imports System
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Namespace Talvafen
''' <summary>
''' Wraps the FS_WS proxy and runs one full sync of the files under \My Documents\Talvafen, always
''' sending "Talvafen" as the device ID.
''' </summary>
Public Class Talvafen_WS
    Private myWS As New libTalvafenWS.TalvafenWS.FS_WS

    Public Sub New(ByVal sAddress As String)
        ' Change the default address.
        ChangeBaseAddress(sAddress)
        ' ServicePointManager.CertificatePolicy is process-wide, so this replaces the policy for
        ' all web requests, not just this proxy's.
        System.Net.ServicePointManager.CertificatePolicy = New TrustAllCertificatePolicy()
    End Sub

    Public Sub New()
        System.Net.ServicePointManager.CertificatePolicy = New TrustAllCertificatePolicy()
    End Sub

    Public Sub ChangeBaseAddress(ByVal sAddress As String)
        If sAddress.EndsWith("/") Then
            myWS.Url = sAddress & "FS_WS/FS_WS.asmx"
        Else
            myWS.Url = sAddress & "/FS_WS/FS_WS.asmx"
        End If
    End Sub

    ''' <summary>
    ''' Uploads pending transactions first, then downloads Customers, messages, StockItems and
    ''' Suppliers in that order. A web service exception is not caught here, so it ends the sync and
    ''' skips the files after it. Returns False when the server did not store the upload or a
    ''' downloaded file could not be written.
    ''' </summary>
    Public Function syncFiles() As Boolean
        ''E.G  upload transactions, download the datafiles (if newer)
        syncFiles = True

        ''Upload the sales data (in case I havent been able to do it yet!)
        If System.IO.File.Exists("\My Documents\Talvafen\transact.xml") Then
            Dim s As String = ""
            Dim f As StreamReader = System.IO.File.OpenText("\My Documents\Talvafen\transact.xml")
            s = f.ReadToEnd
            f.Close()
            ' Deleted only when the server answers that it stored them; otherwise the
            ' transactions stay on disk for the next sync.
            If myWS.PutFile("transact.xml", "Talvafen", s) Then
                System.IO.File.Delete("\My Documents\Talvafen\transact.xml")
            Else
                syncFiles = False
            End If
        End If
        ''Dowload the datafiles (if newer)
        Dim bDownload As Boolean = False
        ' With no local copy there is nothing to compare, so the file is fetched without asking
        ' the server for its date.
        If Not System.IO.File.Exists("\My Documents\Talvafen\Customers.dat") Then
            bDownload = True
        End If
        If bDownload = False Then
            ' Strictly newer only; an equal timestamp keeps the local copy.
            If myWS.GetFileDateTime("Customers.dat", "Talvafen") > System.IO.File.GetLastWriteTime("\My Documents\Talvafen\Customers.dat") Then
                bDownload = True
            End If
        End If
        If bDownload Then
            Dim sCustomers As String = myWS.GetFile("Customers.dat", "Talvafen")
            ' A local write error is swallowed so the remaining files are still synced.
            If Not writeLocalFile("Customers.dat", sCustomers) Then syncFiles = False
        End If

        bDownload = False
        If Not System.IO.File.Exists("\My Documents\Talvafen\messages.txt") Then
            bDownload = True
        End If
        If bDownload = False Then
            If myWS.GetFileDateTime("messages.txt", "Talvafen") > System.IO.File.GetLastWriteTime("\My Documents\Talvafen\messages.txt") Then
                bDownload = True
            End If
        End If
        If bDownload Then
            Dim sMessage As String = myWS.GetFile("messages.txt", "Talvafen")
            If Not writeLocalFile("messages.txt", sMessage) Then syncFiles = False
        End If

        bDownload = False
        If Not System.IO.File.Exists("\My Documents\Talvafen\StockItems.dat") Then
            bDownload = True
        End If
        If bDownload = False Then
            If myWS.GetFileDateTime("StockItems.dat", "Talvafen") > System.IO.File.GetLastWriteTime("\My Documents\Talvafen\StockItems.dat") Then
                bDownload = True
            End If
        End If
        If bDownload Then
            Dim sStockItems As String = myWS.GetFile("StockItems.dat", "Talvafen")
            If Not writeLocalFile("StockItems.dat", sStockItems) Then syncFiles = False
        End If

        bDownload = False
        If Not System.IO.File.Exists("\My Documents\Talvafen\Suppliers.dat") Then
            bDownload = True
        End If
        If bDownload = False Then
            If myWS.GetFileDateTime("Suppliers.dat", "Talvafen") > System.IO.File.GetLastWriteTime("\My Documents\Talvafen\Suppliers.dat") Then
                bDownload = True
            End If
        End If
        If bDownload Then
            Dim sSupplierContents As String = myWS.GetFile("Suppliers.dat", "Talvafen")
            If Not writeLocalFile("Suppliers.dat", sSupplierContents) Then syncFiles = False
        End If

    End Function

    ''' <summary>
    ''' Writes a downloaded file under \My Documents\Talvafen. The file is closed either way, and a
    ''' copy left part-written is removed, so that the next sync fetches it again. Returns False
    ''' when the file could not be written.
    ''' </summary>
    Private Function writeLocalFile(ByVal sFileName As String, ByVal sContents As String) As Boolean
        Dim sPath As String = "\My Documents\Talvafen\" & sFileName
        Try
            Using f As StreamWriter = System.IO.File.CreateText(sPath)
                f.Write(sContents)
                f.Flush()
            End Using
            Return True
        Catch ex As Exception
            Try
                System.IO.File.Delete(sPath)
            Catch
            End Try
            Return False
        End Try
    End Function

End Class
End Namespace
