Imports System.Reflection
Imports System.Reflection.Emit

''' <summary>
''' Has no members; FindPlugin is asked for this interface so that only the addins written by this
''' test can match.
''' </summary>
Public Interface ITestAddin
End Interface

Public Class PluginInfoTests

    ''' <summary>Writes addins\name.dll holding one public class that implements ITestAddin.</summary>
    Private Shared Sub WriteAddin(ByVal addinsFolder As String, ByVal name As String, ByVal version As Version)
        Dim asmName As New AssemblyName(name)
        asmName.Version = version
        ' With Save access and addinsFolder as the directory, asm.Save below writes name.dll
        ' straight into the addins folder.
        Dim asm As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(asmName, AssemblyBuilderAccess.Save, addinsFolder)
        Dim modl As ModuleBuilder = asm.DefineDynamicModule(name, name & ".dll")
        ' Each assembly holds one public class, name.Addin, with a public default constructor so
        ' CreateInstance can build it.
        Dim tb As TypeBuilder = modl.DefineType(name & ".Addin", TypeAttributes.Public Or TypeAttributes.Class)
        tb.AddInterfaceImplementation(GetType(ITestAddin))
        tb.DefineDefaultConstructor(MethodAttributes.Public)
        tb.CreateType()
        asm.Save(name & ".dll")
    End Sub

    <Fact>
    Public Sub FindPluginTakesTheNewestAddin()
        ' The addins folder beside the PluginInfo assembly, where FindPlugin is expected to look.
        Dim addins As String = Path.Combine(Path.GetDirectoryName(GetType(PluginInfo).Assembly.Location), "addins")
        Directory.CreateDirectory(addins)
        WriteAddin(addins, "TestAddinOld", New Version(1, 0, 0, 0))
        WriteAddin(addins, "TestAddinNew", New Version(2, 0, 0, 0))
        Try
            Dim info As PluginInfo = PluginInfo.FindPlugin(GetType(ITestAddin))
            Assert.Equal("TestAddinNew.Addin", info.ClassName)
            Assert.IsAssignableFrom(Of ITestAddin)(info.CreateInstance())
        Finally
            ' The dlls are deleted in Finally, so a failed assert does not leave them for later
            ' runs.
            File.Delete(Path.Combine(addins, "TestAddinOld.dll"))
            File.Delete(Path.Combine(addins, "TestAddinNew.dll"))
        End Try
    End Sub

End Class
