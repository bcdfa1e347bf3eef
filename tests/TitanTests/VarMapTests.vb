Imports System.IO
Imports BRARANIX.Utilities

Public Class VarMapTests

    Private Shared Function Sample() As VarMap
        Dim VM As New VarMap
        ' Dotted paths create the nested maps they pass through. Values of other types are stored
        ' as text, so 192 later reads back as "192".
        VM.Set("Sign.Name", "Front")
        VM.Set("Sign.Size.Width", 192)
        VM.Set("Enabled", True)
        VM.Set("Off", "N")
        ' MakeMap creates an empty nested map that holds no labels.
        VM.MakeMap("Empty.Inner")
        Return VM
    End Function

    Private Shared Function TempFile() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".vmp")
    End Function

    <Fact>
    Public Sub NestedValuesAreSetReadRenamedAndDeleted()
        Dim VM As VarMap = Sample()
        Assert.Equal("Front", VM.Get("Sign.Name", ""))
        ' Lookups ignore case in every part of the path.
        Assert.Equal("Front", VM.Get("SIGN.name", ""))
        Assert.Equal(192, VM.GetAsInteger("Sign.Size.Width", 0))
        ' A missing label or path gives back the default passed in.
        Assert.Equal(7, VM.GetAsInteger("Sign.Missing", 7))
        Assert.Equal("d", VM.Get("No.Such.Path", "d"))
        Assert.True(VM.IsLabel("Sign.Name"))
        ' IsLabel is false for a map, and IsMap is false for a label.
        Assert.False(VM.IsLabel("Sign"))
        Assert.True(VM.IsMap("Sign.Size"))
        Assert.False(VM.IsMap("Enabled"))
        Assert.True(VM.IsTrue("Enabled"))
        ' "N" counts as false, and a missing label is neither true nor false.
        Assert.True(VM.IsFalse("Off"))
        Assert.False(VM.IsTrue("Missing"))
        Assert.False(VM.IsFalse("Missing"))
        VM.Rename("Enabled", "Active")
        Assert.True(VM.IsTrue("Active"))
        Assert.False(VM.IsLabel("Enabled"))
        ' Renaming onto a label that already exists changes nothing: Active keeps its value and
        ' Off stays "N".
        VM.Rename("Active", "Off")
        Assert.True(VM.IsTrue("Active"))
        Assert.Equal("N", VM.Get("Off", ""))
        ' The new name is a single label in the same map, so Sign.Name becomes Sign.Title.
        VM.Rename("Sign.Name", "Title")
        Assert.Equal("Front", VM.Get("Sign.Title", ""))
        VM.Delete("Off")
        VM.Delete("Sign.Size.Width")
        Assert.False(VM.IsLabel("Off"))
        Assert.Equal("", VM.Get("Sign.Size.Width", ""))
        Assert.True(VM.IsMap("Empty.Inner"))
    End Sub

    <Fact>
    Public Sub LabelListsAndSubMaps()
        Dim VM As VarMap = Sample()
        ' Labels come back in the order they were added. SubMapsOnly and LabelsOnly pick maps or
        ' plain labels, which are joined by the separator given.
        Assert.Equal("Sign,Empty", VM.GetLabelList("", ",", VarMap.GetMode.SubMapsOnly))
        Assert.Equal("Enabled;Off", VM.GetLabelList("", ";", VarMap.GetMode.LabelsOnly))
        Assert.Equal({"Name", "Size"}, VM.GetLabelListAsArray("Sign", VarMap.GetMode.SubMapsAndLabels))
        ' With no arguments, only the top-level maps are listed.
        Assert.Equal({"Sign", "Empty"}, VM.GetLabelListAsArray())
        Assert.Empty(VM.GetLabelListAsArray("Nope", VarMap.GetMode.SubMapsAndLabels))

        ' GetSubMap hands back the live map, so writes show in VM. For a missing path the write
        ' goes nowhere and no map is created.
        VM.GetSubMap("Sign").Set("Name", "Back")
        Assert.Equal("Back", VM.Get("Sign.Name", ""))
        VM.GetSubMap("Nope").Set("x", "1")
        Assert.False(VM.IsMap("Nope"))
        ' GetSubMapAsNewVarMap makes a copy, so changing the copy leaves VM as it was.
        Dim Copy As VarMap = VM.GetSubMapAsNewVarMap("Sign")
        Copy.Set("Name", "Copy")
        Assert.Equal("Back", VM.Get("Sign.Name", ""))
        Assert.Equal("192", Copy.Get("Size.Width", ""))
    End Sub

    <Fact>
    Public Sub MergeMapAddsAndOverwritesButNotOverALabel()
        Dim VM As VarMap = Sample()
        Dim Other As New VarMap
        Other.Set("Name", "Merged")
        Other.Set("Colour", "Red")
        ' With False the target must already exist: existing labels are overwritten, new ones are
        ' added and others, such as Size, are kept.
        VM.MergeMap("Sign", Other, False)
        Assert.Equal("Merged", VM.Get("Sign.Name", ""))
        Assert.Equal("Red", VM.Get("Sign.Colour", ""))
        Assert.Equal("192", VM.Get("Sign.Size.Width", ""))
        ' With True the missing path New.Place is created first.
        VM.MergeMap("New.Place", Other, True)
        Assert.Equal("Red", VM.Get("New.Place.Colour", ""))

        ' Merging into a label, or into a missing path with False, sets the error and creates
        ' nothing.
        VM.MergeMap("Enabled", Other, True)
        Assert.True(VM.InError())
        VM.MergeMap("Missing", Other, False)
        Assert.Contains("does not point to a Map", VM.LastError())
        Assert.False(VM.IsMap("Missing"))
    End Sub

    <Fact>
    Public Sub TextFileAndXmlFormsRoundTrip()
        Dim VM As VarMap = Sample()
        VM.Set("Sign.Note", "C++ für 1+1")
        Dim Text As String = VM.ToString()
        ' The text form puts each map in braces indented by tabs, with quoted labels and "label" =
        ' "value" lines.
        Assert.StartsWith("{" & vbCrLf & vbTab & """Sign""" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & vbTab & """Name"" = ""Front""", Text)
        Dim Copy As New VarMap
        Assert.True(Copy.FromString(Text))
        ' Parsing the text and writing it again gives identical text, including the non-ASCII and
        ' plus characters.
        Assert.Equal(Text, Copy.ToString())

        Dim FileName As String = TempFile()
        VM.ToFile(FileName)
        Dim FromFile As New VarMap
        Assert.True(FromFile.FromFile(FileName))
        Assert.Equal(Text, FromFile.ToString())
        Dim Merged As New VarMap
        Merged.Set("Own", "kept")
        Merged.Set("Off", "Y")
        ' Merging a file overwrites the labels it holds (Off becomes N) and keeps the labels it
        ' lacks.
        Merged.MergeFile(FileName)
        Assert.Equal("kept", Merged.Get("Own", ""))
        Assert.Equal("N", Merged.Get("Off", ""))
        Assert.Equal("Front", Merged.Get("Sign.Name", ""))

        VM.Label = "Root"
        ' Label names the root element. Tags use square brackets, and each map closes on its own
        ' indented line.
        Dim Xml As String = VM.ToXML()
        Assert.Contains("[Name]Front[/Name]", Xml)
        Assert.Contains(vbTab & "[/Sign]" & vbCrLf, Xml)
        Assert.EndsWith("[/Root]" & vbCrLf, Xml)
        Dim FromXml As New VarMap
        Assert.True(FromXml.FromXML(Xml))
        Assert.Equal("192", FromXml.Get("Sign.Size.Width", ""))
        Assert.True(FromXml.IsMap("Empty.Inner"))
        ' Parsing the XML form keeps the original label order.
        Assert.Equal("Sign,Enabled,Off,Empty", FromXml.GetLabelList("", ",", VarMap.GetMode.SubMapsAndLabels))

        ' A line that does not parse ends the load: what came before it stays, and FromXML says so.
        Dim Broken As New VarMap
        Assert.False(Broken.FromXML("[Root]" & vbCrLf & "[A]1[/A]" & vbCrLf & "junk" & vbCrLf & "[/Root]"))
        Assert.True(Broken.InError())
        Assert.Equal("1", Broken.Get("A", ""))
        ' An opening tag that is cut short also makes FromXML return False.
        Assert.False(Broken.FromXML("[Root]" & vbCrLf & "[A"))
    End Sub

    <Fact>
    Public Sub QuotesAreEscapedInTheTextForm()
        Dim VM As New VarMap
        VM.Set("Q", "say ""hi""")
        ' Quote characters in a value are written as &#34; and turned back into quotes on reading.
        Assert.Contains("""Q"" = ""say &#34;hi&#34;""", VM.ToString())
        Dim Copy As New VarMap
        Copy.FromString(VM.ToString())
        Assert.Equal("say ""hi""", Copy.Get("Q", ""))
    End Sub

    <Fact>
    Public Sub ParserSkipsCommentsAndKeepsEmptyValues()
        Dim VM As New VarMap
        ' Lines starting with // and blank lines are skipped, and so is a // comment after a map
        ' label. Bare line feeds are accepted, and an empty value still makes a label.
        VM.FromString("{" & vbLf & "// a comment" & vbLf & vbLf & """A"" = ""1""" & vbLf & """E"" = """"" & vbLf & """M"" // a map" & vbLf & "{" & vbLf & """B"" = ""2""" & vbLf & "}" & vbLf & "}" & vbLf)
        Assert.Equal("1", VM.Get("A", ""))
        Assert.True(VM.IsLabel("E"))
        Assert.Equal("2", VM.Get("M.B", ""))
    End Sub

    <Fact>
    Public Sub MissingFileGivesErrorLoad()
        Dim VM As New VarMap
        VM.Set("Old", "1")
        ' A failed load clears what the map held and leaves an Error.Load label that reads "1".
        Assert.False(VM.FromFile(TempFile()))
        Assert.Equal("1", VM.Get("Error.Load", ""))
        Assert.False(VM.IsLabel("Old"))
    End Sub

    <Fact>
    Public Sub CacheSharesOneMapPerFileUntilFlushed()
        Dim FileName As String = TempFile()
        Dim Source As New VarMap
        Source.Set("A", "1")
        Source.ToFile(FileName)
        Dim Cache As New VarmapCache
        ' GetMap loads a file once and hands back the same instance on later calls, unsaved
        ' changes included.
        Dim First As VarMap = Cache.GetMap(FileName)
        First.Set("B", "2")
        Assert.Same(First, Cache.GetMap(FileName))
        Assert.Equal("2", Cache.GetMap(FileName).Get("B", ""))
        ' Flush empties the map it handed out. The next GetMap reloads from the file, so B, which
        ' was never saved, is gone.
        Cache.Flush()
        Assert.True(First.IsEmpty)
        Dim Again As VarMap = Cache.GetMap(FileName)
        Assert.NotSame(First, Again)
        Assert.Equal("1", Again.Get("A", ""))
        Assert.Equal("", Again.Get("B", ""))
    End Sub
End Class
