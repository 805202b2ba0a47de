' Lets the user choose a database type: each button stores its choice in a field and closes the
' form, and callers read DataBaseType afterwards. Cancel stores eNone. The constructor enables the
' LocalDB button only when GetOSVersion returns more than 9.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports IWshRuntimeLibrary
Imports System.IO.Compression
Imports System.Windows.Forms
Imports System.Data.Odbc
Imports System.ServiceProcess
Imports System.Management
Imports ProgUpdate

Namespace ProgUpdate

Public Class frmSelectDatabaseType

    Public Enum eSelType
        eNone = 0
        eLocalDB = 1
        eSQLExpress = 2
    End Enum

    ''' <summary>
    ''' Stays eNone unless a button is clicked, so closing the window any other way also reports
    ''' eNone.
    ''' </summary>
    Private m_eDBType As eSelType = eSelType.eNone

    Public ReadOnly Property DataBaseType() As eSelType
        Get
            Return m_eDBType
        End Get
    End Property

    Private Sub btnLocalDB_Click(sender As Object, e As EventArgs) Handles btnLocalDB.Click
        m_eDBType = eSelType.eLocalDB
        Me.Close()
    End Sub

    Private Sub btnSQLEXpress_Click(sender As Object, e As EventArgs) Handles btnSQLEXpress.Click
        m_eDBType = eSelType.eSQLExpress
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        m_eDBType = eSelType.eNone
        Me.Close()
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim iOSVer = CSCheckOSBitness.Program.GetOSVersion()
        ' For example, 9 disables LocalDB, while 10 enables it.
        If iOSVer <= 9 Then
            btnLocalDB.Enabled = False
        Else
            btnLocalDB.Enabled = True
        End If

    End Sub

End Class

End Namespace
