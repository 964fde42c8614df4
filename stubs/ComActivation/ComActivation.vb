' Stand-in of COM activation, which Mono lacks (its CreateObject and GetObject say "Cannot create ActiveX
' component."): in namespace SyveRix these bind before Visual Basic's own, so the program's calls stay as written.
' The class is one of the calling program's or of what it references whose ProgId attribute or full name fits, and
' the object CreateObject makes is the running one that GetObject finds, as the host's own registration would.
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.InteropServices

Public Module ComActivation
    Private ReadOnly Running As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Starts the class as a new running object.</summary>
    Public Function CreateObject(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
        Dim Made As Object = Activator.CreateInstance(FindClass(ProgId, Assembly.GetCallingAssembly()))
        SyncLock Running
            Running(ProgId) = Made
        End SyncLock
        Return Made
    End Function

    ''' <summary>The running object of the class (the form with no file name); an error when none runs.</summary>
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        SyncLock Running
            If Running.ContainsKey([Class]) Then Return Running([Class])
        End SyncLock
        Throw New Exception("Cannot create ActiveX component.")
    End Function

    Private Function FindClass(ByVal ProgId As String, ByVal Program As Assembly) As Type
        Dim Assemblies As New List(Of Assembly) From {Program}
        For Each Name As AssemblyName In Program.GetReferencedAssemblies()
            Try
                Assemblies.Add(Assembly.Load(Name))
            Catch ex As Exception
            End Try
        Next
        For Each Candidate As Assembly In Assemblies
            If Not Candidate.GlobalAssemblyCache Then
                For Each Found As Type In Candidate.GetExportedTypes()
                    Dim Id As ProgIdAttribute = CType(Attribute.GetCustomAttribute(Found, GetType(ProgIdAttribute)), ProgIdAttribute)
                    If (Id IsNot Nothing AndAlso String.Equals(Id.Value, ProgId, StringComparison.OrdinalIgnoreCase)) OrElse
                        String.Equals(Found.FullName, ProgId, StringComparison.OrdinalIgnoreCase) Then Return Found
                Next
            End If
        Next
        Throw New Exception("Cannot create ActiveX component.")
    End Function
End Module
