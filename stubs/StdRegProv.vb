' Stand-in for the WMI registry provider StdRegProv (root\default), which this machine lacks.
' Compiled into the setup only off Windows; CreateObject("StdRegProv") finds it by its ProgId. Only
' the members the setup calls, on Microsoft.Win32.Registry; like WMI they return 0 on success.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<ProgId("StdRegProv")>
Public Class StdRegProv
    ' The hive numbers are those of RegistryHive (&H80000002 is HKEY_LOCAL_MACHINE).
    Private Shared Function Zweig(pHive As Integer) As RegistryKey
        Return RegistryKey.OpenBaseKey(CType(pHive, RegistryHive), RegistryView.Default)
    End Function

    Public Function CreateKey(pHive As Integer, pKey As String) As Integer
        Zweig(pHive).CreateSubKey(pKey).Close()
        Return 0
    End Function

    Public Function SetStringValue(pHive As Integer, pKey As String, pName As String, pValue As String) As Integer
        Using myKey = Zweig(pHive).CreateSubKey(pKey)
            myKey.SetValue(pName, pValue)
        End Using
        Return 0
    End Function
End Class
