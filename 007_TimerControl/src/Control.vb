Imports Microsoft.Win32

''' <summary>
''' Records and removes the registry entries an ActiveX container looks for before it offers a
''' .NET control: the class under CLSID, marked as a control, with its in-process server and its
''' ProgId, and the ProgId pointing back at the class.
''' </summary>
Public Class Control

    Public Shared Sub ActiveXRegister(ByVal t As Type)
        Dim clsid As String = "CLSID\" & ClassId(t)
        Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(clsid)
            key.SetValue("", t.FullName)
            key.CreateSubKey("Control").Close()
            key.CreateSubKey("MiscStatus").SetValue("", "131457")
            key.CreateSubKey("ProgId").SetValue("", t.FullName)
            Using server As RegistryKey = key.CreateSubKey("InprocServer32")
                server.SetValue("", "mscoree.dll")
                server.SetValue("ThreadingModel", "Apartment")
                server.SetValue("Class", t.FullName)
                server.SetValue("Assembly", t.Assembly.FullName)
                server.SetValue("CodeBase", t.Assembly.CodeBase)
            End Using
        End Using
        Registry.ClassesRoot.CreateSubKey(t.FullName & "\CLSID").SetValue("", ClassId(t))
    End Sub

    Public Shared Sub ActiveXUnregister(ByVal t As Type)
        Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & ClassId(t), False)
        Registry.ClassesRoot.DeleteSubKeyTree(t.FullName, False)
    End Sub

    ' The class id of the type; where the runtime gives none (Mono), one derived from its full name.
    Private Shared Function ClassId(ByVal t As Type) As String
        Dim id As Guid = t.GUID
        If id = Guid.Empty Then
            id = New Guid(System.Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(t.FullName)))
        End If
        Return id.ToString("B").ToUpper()
    End Function

End Class
