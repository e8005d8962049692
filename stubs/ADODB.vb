' Stand-in for the ADODB COM library (Microsoft ActiveX Data Objects): Connection with
' ConnectionString, Mode, Open and Close, the members the program calls. It is not the real library:
' it opens no database; opened with adModeShareExclusive it holds the file named by the connection's
' Data Source exclusively (flock), so that a second holder, in this or another process, is refused as
' Jet refuses a second exclusive open.
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.ADODB

  Public Enum ConnectModeEnum
    adModeUnknown = 0
    adModeShareExclusive = 12
  End Enum

  Public Class Connection
    Public Property ConnectionString As String = ""
    Public Property Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown
    Private hold As Integer = -1
    Private isOpen As Boolean

    <DllImport("libc", EntryPoint:="open", SetLastError:=True)> Private Shared Function LibcOpen(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="flock", SetLastError:=True)> Private Shared Function LibcFlock(ByVal fd As Integer, ByVal operation As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="close", SetLastError:=True)> Private Shared Function LibcClose(ByVal fd As Integer) As Integer
    End Function

    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
      If isOpen Then Throw New InvalidOperationException("The connection is already open.")
      If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
      Dim file As String = JetStandIn.FileOf(Me.ConnectionString)
      If Not IO.File.Exists(file) Then Throw New FileNotFoundException("Could not find file '" & file & "'.", file)
      If Mode = ConnectModeEnum.adModeShareExclusive Then
        hold = LibcOpen(file, 0) ' O_RDONLY
        If hold < 0 Then Throw New IOException("Could not open '" & file & "'.")
        If LibcFlock(hold, 2 Or 4) <> 0 Then ' LOCK_EX Or LOCK_NB
          LibcClose(hold)
          hold = -1
          Throw New IOException("The file '" & file & "' is already in use exclusively.")
        End If
      End If
      isOpen = True
    End Sub

    Public Sub Close()
      If Not isOpen Then Throw New InvalidOperationException("The connection is not open.")
      If hold >= 0 Then LibcClose(hold) ' releases the lock
      hold = -1
      isOpen = False
    End Sub
  End Class

End Namespace
