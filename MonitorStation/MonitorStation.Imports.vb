Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Security
Imports System.Security.Cryptography
Imports Elvivex.LIB
Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

#Region "Fields - Types"
#End Region

End Class
