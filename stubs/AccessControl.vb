' Stand-in for the folder rights of System.Security.AccessControl, for which Mono throws
' PlatformNotSupportedException. Compiled into the setup only off Windows; RechteVergebenOrdner's
' lines bind to these names in the setup's namespace. Only the members it uses: an allowed modify
' rule on the folder alone becomes Unix permissions (Mono.Posix) rwx for all with the sticky bit:
' anyone may add files, but only their owner may delete or replace them.
Imports Mono.Unix

Namespace AccessControl
    Public Enum FileSystemRights
        Modify = &H301BF
    End Enum

    Public Enum AccessControlType
        Allow = 0
    End Enum

    Public Enum AccessControlSections
        Group = 4
    End Enum

    Public Class FileSystemAccessRule
        Public ReadOnly Rights As FileSystemRights
        Public ReadOnly Type As AccessControlType

        Public Sub New(pIdentity As System.Security.Principal.IdentityReference, pRights As FileSystemRights, pType As AccessControlType)
            Rights = pRights
            Type = pType
        End Sub
    End Class

    Public Class DirectorySecurity
        Public ReadOnly Rules As New List(Of FileSystemAccessRule)

        Public Sub New(pPfad As String, pSections As AccessControlSections)
        End Sub

        Public Sub AddAccessRule(pRule As FileSystemAccessRule)
            Rules.Add(pRule)
        End Sub
    End Class
End Namespace

Public Class Directory
    Public Shared Sub SetAccessControl(pPfad As String, pSecurity As AccessControl.DirectorySecurity)
        ' The setup's paths are Windows paths: here a backslash separates folders too.
        Dim myOrdner As New UnixDirectoryInfo(pPfad.Replace("\"c, "/"c))
        For Each myRule In pSecurity.Rules
            If myRule.Type = AccessControl.AccessControlType.Allow AndAlso myRule.Rights = AccessControl.FileSystemRights.Modify Then
                myOrdner.Protection = myOrdner.Protection Or Native.FilePermissions.ACCESSPERMS Or Native.FilePermissions.S_ISVTX
            End If
        Next
    End Sub
End Class
