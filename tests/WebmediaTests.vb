Imports System.IO
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Makes Webmedia.functions as its host does, by ProgId with CreateObject, and calls it late bound.
''' </summary>
Public Class WebmediaTests
    ''' <summary>
    ''' Held as Object so that every call below is late bound, as the COM host makes them.
    ''' </summary>
    Private ReadOnly webmedia As Object

    Public Sub New()
        ' Set before CreateObject so the registry calls the object makes go to the temporary
        ' MachineStore.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", MachineStore)
        webmedia = CreateObject("Webmedia.functions")
    End Sub

    ''' <summary>
    ''' Makes a folder beside webmedia.dll holding empty files of these names.
    ''' </summary>
    Private Shared Sub MakeFolderBesideWebmedia(ByVal name As String, ByVal ParamArray fileNames() As String)
        ' The folder goes in the directory that holds the assembly defining Webmedia.functions.
        Dim folder As String = Path.Combine(Path.GetDirectoryName(GetType(Webmedia.functions).Assembly.Location), name)
        Directory.CreateDirectory(folder)
        For Each fileName As String In fileNames
            File.WriteAllText(Path.Combine(folder, fileName), "")
        Next
    End Sub

    ''' <summary>
    ''' Splits a comma-separated result and sorts it, so the asserts don't depend on the order
    ''' returned; "sky.jpg,sea.bmp" gives {"sea.bmp", "sky.jpg"}.
    ''' </summary>
    Private Shared Function Sorted(ByVal list As String) As String()
        Dim names() As String = list.Split(","c)
        Array.Sort(names)
        Return names
    End Function

    <Fact>
    Public Sub SetRegValueMakesTheKeyAndGetRegValueReadsItBack()
        Assert.Equal("", webmedia.SetRegValue("Settings\Player", "Volume", "7"))
        Assert.Equal("7", webmedia.GetRegValue("Settings\Player", "Volume"))
        ' A key that was never set reads back as an empty string.
        Assert.Equal("", webmedia.GetRegValue("Settings\Missing", "Volume"))
    End Sub

    <Fact>
    Public Sub DeleteRegValueKeepsItsNeighbourAndDeleteRegKeyTakesTheSubkeys()
        webmedia.SetRegValue("Skins\Blue", "Color", "blue")
        webmedia.SetRegValue("Skins\Blue", "Font", "Arial")
        webmedia.SetRegValue("Skins\Blue\Extra", "Size", "12")

        Assert.Equal("", webmedia.DeleteRegValue("Skins\Blue", "Color"))
        Assert.Null(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\garnevo\Webmedia\Skins\Blue", "Color", Nothing))
        Assert.Equal("Arial", webmedia.GetRegValue("Skins\Blue", "Font"))

        ' Removing Blue under Skins also removes its subkey Extra, so Size then reads back as
        ' empty.
        Assert.Equal("", webmedia.DeleteRegKey("Skins", "Blue"))
        Assert.Equal("", webmedia.GetRegValue("Skins\Blue\Extra", "Size"))
        ' Where the parent key is missing, DeleteRegKey returns Nothing instead of an empty
        ' string.
        Assert.Null(webmedia.DeleteRegKey("Nowhere", "Blue"))
    End Sub

    <Fact>
    Public Sub GetBackgroundListsTheLowerCaseJpgAndBmpFiles()
        MakeFolderBesideWebmedia("Background", "sky.jpg", "sea.bmp", "logo.png", "Sun.JPG")

        ' Sun.JPG and logo.png are left out, so only lower-case .jpg and .bmp names match.
        Assert.Equal({"sea.bmp", "sky.jpg"}, Sorted(webmedia.GetBackground()))
    End Sub

    <Fact>
    Public Sub GetLanguagesListsTheXmlFilesWithoutTheirExtension()
        MakeFolderBesideWebmedia("Languages", "english.xml", "dutch.xml", "readme.txt")

        ' readme.txt is skipped, and the .xml extension is stripped from the rest.
        Assert.Equal({"dutch", "english"}, Sorted(webmedia.GetLanguages()))
    End Sub
End Class
