Imports Microsoft.Win32

''' <summary>
''' Records and removes the registry entries an ActiveX container looks for before it offers a
''' .NET control: the class under CLSID, marked as a control, with its in-process server and its
''' ProgId, and the ProgId pointing back at the class.
''' </summary>
Public Class Control

    Public Shared Sub ActiveXRegister(ByVal t As Type)
        Dim clsid As String = "CLSID\" & t.GUID.ToString("B").ToUpper()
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
        Registry.ClassesRoot.CreateSubKey(t.FullName & "\CLSID").SetValue("", t.GUID.ToString("B").ToUpper())
    End Sub

    Public Shared Sub ActiveXUnregister(ByVal t As Type)
        Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & t.GUID.ToString("B").ToUpper(), False)
        Registry.ClassesRoot.DeleteSubKeyTree(t.FullName, False)
    End Sub

End Class
