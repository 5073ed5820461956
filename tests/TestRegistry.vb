Imports System.IO

''' <summary>
''' One temporary LocalMachine store for this test run, so that no test writes the machine's own.
''' Each test class points MONO_REGISTRY_PATH at it before its first registry call.
''' </summary>
Friend Module TestRegistry
    Friend ReadOnly MachineStore As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
End Module
