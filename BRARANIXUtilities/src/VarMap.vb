Option Compare Text
Option Strict On
<Serializable()> _
Public Class VarMap
#Region " Internal Enums "
    ''' <summary>
    ''' This is the result of GetLineType, which drives each step of ParseMap.
    ''' </summary>
    Private Enum MapLineType
        Unknown
        SectionStart
        SectionEnd
        SectionLabel
        LabelValue
        EmptyLine
    End Enum
#End Region
#Region " Events/Delegates "
    Public Event TraceOutput(ByVal Sender As Object, ByVal e As EventArgs, ByVal ErrorMessage As String)
    ''' <summary>
    ''' Selects which entries BuildLabelList includes.
    ''' </summary>
    Public Enum GetMode
        SubMapsOnly
        LabelsOnly
        SubMapsAndLabels
        ''' <summary>
        ''' The top-level entries of a message file, which are its sub-maps.
        ''' </summary>
        [Default] = SubMapsOnly
    End Enum
#End Region
#Region " Constructor "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Create an empty VarMap
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
        Clear()
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Clear the error data 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub Clear()
        ' Label is not reset, so a cleared sub-map keeps its name in the parent.
        m_Error.Clear()
        m_MapData.Clear()
        m_LastItemIndex = -1
    End Sub
#End Region
#Region " Editor Functions "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Handles deep copy operations. Returns the List for a Map.  
    ''' Deep Copy:  Map(1).Properties = Map(2).BaseArrayList
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function BaseArrayList() As ArrayList
        ' This returns the internal list itself. Adding or removing through it changes this map.
        Return m_MapData
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns True if there was an error parsing input data.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function InError() As Boolean
        Return (m_Error.IsError)
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the last error encountered
    ''' </summary>
    ''' <returns>String</returns>
    ''' -----------------------------------------------------------------------------
    Public Function LastError() As String
        Return m_Error.ToString
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' The Label of the Current VarMap Selected
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property Label() As String
        Get
            Return m_Label
        End Get
        Set(Value As String)
            m_Label = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns true if there are no Labels or Maps defined
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            ' This counts entries only, so a map holding nothing but empty sub-maps is not empty.
            If m_MapData.Count = 0 Then Return True
            Return False
        End Get
    End Property
#End Region
#Region " VarMap Functions: Existence "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns Ture if Label exists in a Map, Performs recursion as required
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function IsLabel(ByVal Path As String) As Boolean
        Dim MO As Object
        Dim NewMap As String
        Dim NewPath As String
        Dim State As Boolean

        m_Error.Clear()
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            ' For "A.B.C", NewMap is "A" and NewPath is "B.C"; each nested call consumes one
            ' segment. Under Option Compare Text, label matches ignore case.
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            NewPath = Right(Path, Path.Length - NewMap.Length - 1)
            State = False
            If InStr(NewPath, ".", CompareMethod.Text) = 0 Then
                State = True
            ElseIf Path = "" Then
                State = True
            End If
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Return CType(MO, VarMap).IsLabel(NewPath)

                    End If
                End If
            Next

            Return False
        Else
            For Each MO In m_MapData
                If TypeOf MO Is MapValueObject Then
                    ' Only value labels match, so a map with this name gives False.
                    If CType(MO, MapValueObject).Label = Path Then
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Return True
                    End If
                End If
            Next
        End If

        Return False
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Return True if Path refers to a Map
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function IsMap(ByVal Path As String) As Boolean
        Dim MO As Object
        Dim NewMap As String
        Dim NewPath As String
        Dim State As Boolean

        m_Error.Clear()
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            NewPath = Right(Path, Path.Length - NewMap.Length - 1)
            State = False
            If InStr(NewPath, ".", CompareMethod.Text) = 0 Then
                State = True
            ElseIf Path = "" Then
                State = True
            End If
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Return CType(MO, VarMap).IsMap(NewPath)
                    End If
                End If
            Next

            Return False
        Else
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    ' Only maps match, so a value label with this name gives False.
                    If CType(MO, VarMap).Label = Path Then
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Return True
                    End If
                End If
            Next

            Return False
        End If
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns: Label Exists, and is ("1","Y","True" = TRUE), else FALSE
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function IsTrue(ByVal Path As String) As Boolean
        Dim LabelState As String
        m_Error.Clear()
        ' The default "0" makes a missing path read as not true. UCase is needed because
        ' String.Equals compares ordinally whatever Option Compare says.
        LabelState = UCase([Get](Path, "0"))
        If LabelState.Equals("1") Then Return True
        If LabelState.Equals("Y") Then Return True
        If LabelState.Equals("TRUE") Then Return True

        Return False
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns: Label Exists, and is ("0","N","False" = TRUE), Else FALSE
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function IsFalse(ByVal Path As String) As Boolean
        Dim LabelState As String
        m_Error.Clear()
        ' The default "1" makes a missing path read as not false, so IsTrue and IsFalse can both
        ' be False.
        LabelState = UCase([Get](Path, "1"))
        If LabelState.Equals("0") Then Return True
        If LabelState.Equals("N") Then Return True
        If LabelState.Equals("FALSE") Then Return True

        Return False
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Change Path to NewPath, No Action if path does not exists, or Newpath Exists
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub Rename(ByVal Path As String, ByVal NewPath As String)
        Dim MO As Object
        Dim NewMap As String
        Dim MinorPath As String

        m_Error.Clear()
        If Path = "" Then Exit Sub
        If NewPath = "" Then Exit Sub

        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        ' The rest of the path is renamed inside the sub-map, so NewPath is the
                        ' new name of the last label alone.
                        CType(MO, VarMap).Rename(MinorPath, NewPath)
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Exit For
                    End If
                End If
            Next
        Else
            ' Only the first value label with this name is renamed; a map of the same name is not
            ' matched in this branch.
            If IsLabel(NewPath) Then Exit Sub
            For Each MO In m_MapData
                If TypeOf MO Is MapValueObject Then
                    If CType(MO, MapValueObject).Label = Path Then
                        CType(MO, MapValueObject).Label = NewPath
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
#End Region
#Region " VarMap Functions: Modifiers "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Delete path if it exists, no action if does not exist
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub Delete(ByVal Path As String)
        Dim MO As Object
        Dim NewMap As String
        Dim MinorPath As String

        m_Error.Clear()
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        CType(MO, VarMap).Delete(MinorPath)
                        m_LastItemIndex = -1
                        Exit For
                    End If
                End If
            Next

        Else
            For Each MO In m_MapData
                If TypeOf MO Is MapValueObject Then
                    If CType(MO, MapValueObject).Label = Path Then
                        ' The Exit For right after Remove is what keeps the loop going no further.
                        ' Continuing to enumerate after changing the list would make the
                        ' enumerator throw InvalidOperationException. Only the first entry with
                        ' the name is removed, label or map, whichever comes first in the list.
                        m_MapData.Remove(MO)
                        m_LastItemIndex = -1
                        Exit For
                    End If
                End If
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = Path Then
                        m_MapData.Remove(MO)
                        m_LastItemIndex = -1
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set Path/Label to boolean state
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub [Set](ByVal Path As String, ByVal state As Boolean)
        m_Error.Clear()
        ' Booleans are stored as "1" and "0", forms that IsTrue and IsFalse accept.
        If state Then
            [Set](Path, "1")
        Else
            [Set](Path, "0")
        End If
    End Sub
    ''' <summary>
    ''' Set Path/Label to Boolean[True] (1/True/True/Y/Yes)
    ''' </summary>
    Public Sub SetTrue(ByVal Path As String)
        [Set](Path, "1")
    End Sub
    ''' <summary>
    ''' Set Path/Label to Boolean[False] (0/False/False/N/No)
    ''' </summary>
    Public Sub SetFalse(ByVal Path As String)
        [Set](Path, "0")
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set Path/Label to an integer value
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub [Set](ByVal Path As String, ByVal Value As Integer)
        Dim UseValue As String
        UseValue = CStr(Value)
        [Set](Path, UseValue)
    End Sub

    Public Function HandleEscaping(ByVal Value As String) As String
        Dim StringOut As String
        ' Quotes become &#34; so ToString can wrap a value in quotes, and GetToNextQuote, which
        ' has no escape of its own, stops only at the closing quote. Example: say "hi" is stored
        ' as say &#34;hi&#34;. Only the quote character is replaced, so escaping already escaped
        ' text changes nothing. The nested and parser calls to Set rely on this.
        StringOut = Value.Replace("""", "&#34;")
        Return StringOut
    End Function

    Public Function HandleUnEscaping(ByVal Value As String) As String
        Dim StringOut As String
        ' Every &#34; comes back as a quote, including one the caller wrote literally. Set("a",
        ' "&#34;") followed by Get("a", "") returns a single quote character.
        StringOut = Value.Replace("&#34;", """")
        Return StringOut
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set Path/Label to a string value
    ''' Calls: HandleEscapes Which should be updated to handle any other data
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub [Set](ByVal Path As String, ByVal Value As String)
        Dim MO As Object
        Dim NewMap As String
        Dim NewObject As VarMap
        Dim MinorPath As String
        Dim MOV As MapValueObject

        m_Error.Clear()
        ' Handle Escaping of Data
        Value = HandleEscaping(Value)

        If Path.Length = 0 Then Exit Sub
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        ' The child Set escapes Value again. That has no effect, because no raw
                        ' quotes remain.
                        CType(MO, VarMap).Set(MinorPath, Value)
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Exit Sub
                    End If
                End If
            Next
            ' Missing maps along the path are created. A value label named NewMap does not block
            ' this, because labels and maps share one list and are told apart only by type. A path
            ' such as "A." creates an empty map A and sets no value, because the child Set exits
            ' on an empty path.
            NewObject = New VarMap()
            NewObject.Label = NewMap
            m_MapData.Add(NewObject)
            NewObject.Set(MinorPath, Value)
            m_LastItemIndex = m_MapData.IndexOf(NewObject)
        Else
            For Each MO In m_MapData
                If TypeOf MO Is MapValueObject Then
                    If CType(MO, MapValueObject).Label = Path Then
                        CType(MO, MapValueObject).Value = Value
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Exit Sub
                    End If
                End If
            Next
            ' New labels are appended, so list order is insertion order, which ToString, ToXML and
            ' the label lists follow.
            MOV = New MapValueObject
            m_MapData.Add(MOV)
            MOV.Label = Path
            MOV.Value = Value
            m_LastItemIndex = m_MapData.IndexOf(MOV)
        End If
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' If the Path does not exist, create it
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub MakeMap(ByVal Path As String)
        Dim MO As Object
        Dim NewMap As String
        Dim NewObject As VarMap
        Dim MinorPath As String

        m_Error.Clear()

        If Path.Length = 0 Then Exit Sub
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        CType(MO, VarMap).MakeMap(MinorPath)
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Exit Sub
                    End If
                End If
            Next
            NewObject = New VarMap
            NewObject.Label = NewMap
            m_MapData.Add(NewObject)
            NewObject.MakeMap(MinorPath)
            m_LastItemIndex = m_MapData.IndexOf(NewObject)
        Else
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = Path Then
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Exit Sub
                    End If
                End If
            Next
            NewObject = New VarMap
            NewObject.Label = Path
            m_MapData.Add(NewObject)
            m_LastItemIndex = m_MapData.IndexOf(NewObject)
        End If
    End Sub
#End Region
#Region " VarMap Functions: Accessors "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns Integer value/state of Path, or Default Value if Path does not exist 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function GetAsInteger(ByVal Path As String, ByVal DefaultValue As Integer) As Integer
        Dim LabelState As String
        LabelState = [Get](Path, CStr(DefaultValue))
        ' CInt rounds fractional text to the nearest even integer, so "2.5" gives 2 and "3.5"
        ' gives 4. Numeric text beyond the Integer range throws OverflowException rather than
        ' returning DefaultValue.
        If IsNumeric(LabelState) Then Return CInt(LabelState)
        Return DefaultValue
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns String value/state of Path, or Default Value if Path does not exist 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function [Get](ByVal Path As String, ByVal DefaultValue As String) As String
        Dim MO As Object
        Dim NewMap As String
        Dim MinorPath As String

        m_Error.Clear()
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        ' Each level consumes one path segment; a missing map on the way returns
                        ' DefaultValue.
                        Return CType(MO, VarMap).Get(MinorPath, DefaultValue)
                    End If
                End If
            Next
            m_LastItemIndex = -1
            Return DefaultValue
        Else
            For Each MO In m_MapData
                If TypeOf MO Is MapValueObject Then
                    If CType(MO, MapValueObject).Label = Path Then
                        m_LastItemIndex = m_MapData.IndexOf(MO)
                        Return HandleUnEscaping(CType(MO, MapValueObject).Value)
                    End If
                End If
            Next
            m_LastItemIndex = -1
            ' DefaultValue is returned as given, not passed through HandleUnEscaping.
            Return DefaultValue
        End If
    End Function
    ''' <summary>
    ''' Return Comma Delimited List of Labels
    ''' </summary>
    Public Function GetLabelListAsArray(Optional ByVal Path As String = "", Optional ByVal Mode As GetMode = GetMode.Default) As String()
        Dim StringList As String
        StringList = GetLabelList(Path, ",", Mode)
        If StringList.Length = 0 Then
            ' Split on an empty string returns one empty element, so an empty list is built here
            ' as a zero-length array instead.
            Dim Results(-1) As String
            Return Results
        End If
        Return Split(StringList, ",")
    End Function

    Public Function GetLabelList(ByVal Path As String, ByVal Delimiter As String, ByVal Mode As GetMode) As String
        Dim MO As Object
        Dim NewMap As String
        Dim MinorPath As String

        m_Error.Clear()
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        Return CType(MO, VarMap).GetLabelList(MinorPath, Delimiter, Mode)
                    End If
                End If
            Next
            Return ""
        Else
            If Path.Length > 0 Then
                For Each MO In m_MapData
                    If TypeOf MO Is VarMap Then
                        If CType(MO, VarMap).Label = Path Then
                            Return BuildLabelList(CType(MO, VarMap), Delimiter, Mode)
                        End If
                    End If
                Next
                Return ""
            Else
                Return BuildLabelList(Me, Delimiter, Mode)
            End If
        End If
    End Function

    Private Function BuildLabelList(ByVal Map As VarMap, ByVal Delimiter As String, ByVal Mode As GetMode) As String
        Dim MO As Object
        Dim SB As String
        SB = ""
        For Each MO In Map.BaseArrayList()
            If TypeOf MO Is VarMap Then
                If Mode = GetMode.SubMapsOnly Or Mode = GetMode.SubMapsAndLabels Then
                    If SB.Length > 0 Then SB += Delimiter
                    SB += CType(MO, VarMap).Label
                End If
            ElseIf TypeOf MO Is MapValueObject Then
                If Mode = GetMode.LabelsOnly Or Mode = GetMode.SubMapsAndLabels Then
                    If SB.Length > 0 Then SB += Delimiter
                    SB += CType(MO, MapValueObject).Label
                End If
            End If
        Next
        Return SB
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns reference to the Path Submap, or an empty Submap if it does not exists 
    ''' and  sets the current Map to the state before the path was parsed.
    ''' Will attempt to create any position in map Path Exists, and return a reference 
    ''' to an empty map
    ''' Eg.: MO.GetSubMap(Path1) and MO.GetSubMap(Path2)
    ''' MO.Map.Key2.X = MO.Map.Key3.Y = 4   
    ''' a = Mo.GetSubMap(Key2)    '// returns the Map object pointing to Key2
    ''' a("Y") = "Changed"        '// Y = "Changed"(Alters Data) 
    ''' a = Mo.GetSubMap(Key2.Z)  '// returns a Map Object (Empty)
    ''' </summary>
    ''' <remarks>
    ''' Alternative to testing if the Map is empty (Mo.GetSubmap(Path) Is Nothing)
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetSubMap(ByVal Path As String) As VarMap
        Dim MO As Object
        Dim NewMap As String
        Dim MinorPath As String
        Dim State As Boolean

        m_Error.Clear()
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            State = False
            If InStr(NewMap, ".", CompareMethod.Text) = 0 Then
            End If
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        If State Then
                            Return CType(MO, VarMap)
                        Else
                            Return CType(MO, VarMap).GetSubMap(MinorPath)
                        End If
                    End If
                End If
            Next
            ' The new map is not added to m_MapData, so values set on it are not kept in this map.
            Return New VarMap
        Else
            If Path.Length > 0 Then
                For Each MO In m_MapData
                    If TypeOf MO Is VarMap Then
                        If CType(MO, VarMap).Label = Path Then
                            ' The returned map is the live entry, so changes made through it alter
                            ' this map.
                            Return CType(MO, VarMap)
                        End If
                    End If
                Next
                ' This is likewise a detached empty map, also returned when Path names a value
                ' label rather than a map.
                Return New VarMap
            Else
                ' An empty path returns this instance itself, not a copy.
                Return Me
            End If
        End If
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Return a NEW VarMap that contains a copy of the Path's VarMap
    ''' Allows decoupling of Mergemaps from the original Map data
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function GetSubMapAsNewVarMap(ByVal Path As String) As VarMap
        Dim MO As Object
        Dim NewMap As String
        Dim MinorPath As String
        Dim State As Boolean

        m_Error.Clear()
        If InStr(Path, ".", CompareMethod.Text) > 0 Then
            NewMap = Left(Path, InStr(Path, ".", CompareMethod.Text) - 1)
            MinorPath = Right(Path, Path.Length - NewMap.Length - 1)
            State = False
            If InStr(NewMap, ".", CompareMethod.Text) = 0 Then
            End If
            For Each MO In m_MapData
                If TypeOf MO Is VarMap Then
                    If CType(MO, VarMap).Label = NewMap Then
                        If State Then
                            Dim VM1 As VarMap
                            VM1 = New VarMap()
                            ' The copy is made by a text round trip. It comes back unlabelled,
                            ' tabs inside values are dropped by ReadNextLine, and characters
                            ' outside Windows-1252 may change.
                            VM1.FromString(CType(MO, VarMap).ToString())
                            Return VM1
                        Else
                            Return CType(MO, VarMap).GetSubMapAsNewVarMap(MinorPath)
                        End If
                    End If
                End If
            Next
            Return New VarMap
        Else
            If Path.Length > 0 Then
                For Each MO In m_MapData
                    If TypeOf MO Is VarMap Then
                        If CType(MO, VarMap).Label = Path Then
                            Dim VM As New VarMap
                            ' This is the same text copy, so later changes to either map do not
                            ' reach the other.
                            VM.FromString(CType(MO, VarMap).ToString)
                            Return VM
                        End If
                    End If
                Next
                Return New VarMap
            Else
                ' Return copy of current varmap
                Dim VM2 As VarMap
                VM2 = New VarMap()
                ' The copy has an empty Label, because ToString does not write the map's own
                ' label.
                VM2.FromString(Me.ToString())
                Return VM2
            End If
        End If
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Merge given Map data into Map data under Path.
    ''' Path must be an existing map, or Error will be set if it is given as an existing Label
    ''' Parameter: "CreateMapIfNotExist" will Create the Map as needed by calling makeMap
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub MergeMap(ByVal Path As String, ByVal MergeMap As VarMap, ByVal CreateMapIfNotExit As Boolean)
        Dim SubMapObject As VarMap
        Dim ContainsMap As Boolean
        m_Error.Clear()
        ContainsMap = False
        If IsMap(Path) Then
            ContainsMap = True
        Else
            If CreateMapIfNotExit Then
                ' The label test comes before MakeMap because MakeMap would otherwise add a map
                ' beside a value label of the same name.
                If IsLabel(Path) Then
                    ' Cant make a map if a label already exists with same path
                    m_Error.SetError("MergeMap failed.  Path points to a Label")
                    Exit Sub
                Else
                    MakeMap(Path)
                    ContainsMap = True
                End If
            Else
                ' If not creating map first, and no path exists, don't attempt to merge, 
                ' just exit
                m_Error.SetError("MergeMap failed.  Path does not point to a Map")
                Exit Sub
            End If
        End If
        If ContainsMap Then
            SubMapObject = GetSubMap(Path)
            ' FromString(Src) does not clear first. Existing entries stay, same-named labels take
            ' the merged values, and new ones are appended. An empty MergeMap still yields
            ' EMPTY_MAP_AS_STRING text, so nothing changes and Error.Load is not written.
            SubMapObject.FromString(MergeMap.ToString)
        End If
    End Sub
#End Region
#Region " VarMap Functions: File IO "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Export the Map to a file
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub ToFile(ByVal FileSpec As String)
        m_Error.Clear()
        StringToFile(ToString, FileSpec)
    End Sub

    Private Function StringToFile(ByVal Src As String, ByVal FileSpec As String) As Boolean
        Dim MySWriter As IO.StreamWriter

        Try
            ' Creates the file or overwrites it.
            MySWriter = New IO.StreamWriter(FileSpec)
            MySWriter.Write(Src)
            MySWriter.Flush()
            MySWriter.Close()
            Return True
        Catch myex As Exception
            ' Failures are recorded in m_Error instead of thrown.
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
        End Try
        Return False
    End Function

    Private Function FileToString(ByVal FileSpec As String) As String
        Dim MySReader As IO.StreamReader
        Dim SB As String

        Try
            ' StringToFile writes UTF-8, so the file is read back as UTF-8.
            MySReader = New IO.StreamReader(FileSpec, System.Text.Encoding.UTF8)
            SB = MySReader.ReadToEnd
            MySReader.Close()
            Return SB
        Catch myex As Exception
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
        End Try
        Return ""
    End Function
#End Region
#Region " VarMap Functions: Nested IO "
    ''' <summary>
    ''' This is the text ToString returns for a map with no entries.
    ''' </summary>
    Private Const EMPTY_MAP_AS_STRING As String = "{" + vbCrLf + "}" + vbCrLf

    ''' <summary>
    ''' This is declared Overloads, not Overrides, so it runs only through a VarMap-typed reference.
    ''' Code holding the map as Object gets the base ToString instead.
    ''' </summary>
    Public Overloads Function [ToString]() As String
        Return ToString(0)
    End Function

    ''' <summary>
    ''' A map with a = 1 and a sub-map Sub holding b = 2 gives the lines {, "a" = "1", "Sub", {, "b"
    ''' = "2", }, }, with one tab per level. A map never writes its own label; the parent writes it
    ''' on the line before the block.
    ''' </summary>
    Private Overloads Function ToString(ByVal Indent As Integer) As String
        Dim MO As Object
        Dim MapData As String
        Dim MapL As MapValueObject
        Dim MapS As VarMap

        MapData = RepeatString(vbTab, Indent) + "{" + vbCrLf
        Indent += 1

        For Each MO In Me.m_MapData

            If TypeOf MO Is MapValueObject Then
                MapL = CType(MO, MapValueObject)
                MapData += RepeatString(vbTab, Indent) + """" + MapL.Label _
                           + """ = """ + MapL.Value + """" + vbCrLf
            ElseIf TypeOf MO Is VarMap Then
                MapS = CType(MO, VarMap)
                MapData += RepeatString(vbTab, Indent) + """" + MapS.Label + """" + vbCrLf
                MapData += CType(MO, VarMap).ToString(Indent)
            Else
                ' Through this class only VarMap and MapValueObject are added; another type can
                ' get here only through the list returned by BaseArrayList.
                MsgBox("MO Type Error")
            End If
        Next
        Indent -= 1
        MapData += RepeatString(vbTab, Indent) + "}" + vbCrLf
        Return MapData
    End Function

    Public Overloads Function ToXML() As String
        Return ToXML(0)
    End Function
    Private Overloads Function ToXML(ByVal Indent As Integer) As String
        Dim MO As Object
        Dim MapData As String
        Dim MapL As MapValueObject
        Dim MapS As VarMap
        Dim Label As String
        Dim TagS As String
        Dim TagE As String
        Label = Me.Label
        ' An empty label is written as the tag Unlabelled.
        If Label.Length = 0 Then Label = "Unlabelled"

        TagS = m_XmlStartChar + Label + m_XmlEndChar
        TagE = m_XmlStartChar + "/" + Label + m_XmlEndChar

        MapData = RepeatString(vbTab, Indent) + TagS + vbCrLf
        Indent += 1

        For Each MO In m_MapData

            If TypeOf MO Is MapValueObject Then
                MapL = CType(MO, MapValueObject)

                TagS = m_XmlStartChar + MapL.Label + m_XmlEndChar

                ' The value is written as stored, so quotes appear as &#34;. Its end tag is built
                ' here, so TagE keeps the map's own end tag for the close below.
                MapData += RepeatString(vbTab, Indent) + TagS + MapL.Value + m_XmlStartChar + "/" + MapL.Label + m_XmlEndChar + vbCrLf
            ElseIf TypeOf MO Is VarMap Then
                MapS = CType(MO, VarMap)
                MapData += CType(MO, VarMap).ToXML(Indent)
            Else
                MsgBox("MO Type Error")
            End If
        Next
        Indent -= 1
        MapData += RepeatString(vbTab, Indent) + TagE + vbCrLf
        Return MapData
    End Function

    Private Function RepeatString(ByVal s As String, ByVal Count As Integer) As String
        ' A zero or negative count gives an empty string, which is the case for the top level.
        If Count < 1 Then Return ""
        Dim B As String
        Dim i As Integer
        B = ""
        For i = 1 To Count
            B += s
        Next
        Return B
    End Function
#End Region
#Region " VarMap Functions: Convert To/From String "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Import the Map from a file.
    ''' Calls: FromString(Filedata, CleanMapFirst = True)
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function FromFile(ByVal FileSpec As String) As Boolean
        Try
            Dim MapData As String
            m_Error.Clear()
            ' A read failure makes FileToString return "". FromString then clears the map, writes
            ' Error.Load = 1 into it, and returns False. Error.Load is an ordinary entry, so it
            ' appears in ToString, ToXML and ToFile output.
            MapData = FileToString(FileSpec)
            Return FromString(MapData, True)
        Catch myex As System.IO.IOException
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
        End Try
        [Set]("Error.Load", "1")
        Return False
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Merge External Settings to Map
    ''' Calls: FromString(Filedata, CleanMapFirst = False)
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function MergeFile(ByVal FileSpec As String) As Boolean
        Try
            Dim MapData As String
            m_Error.Clear()
            ' Existing entries are kept, and same-named labels are overwritten by the file's
            ' values.
            MapData = FileToString(FileSpec)
            Return FromString(MapData, False)
        Catch myex As System.IO.IOException
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
        End Try
        [Set]("Error.Load", "1")
        Return False
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Parse Src data.  
    ''' If CleanMapFirst then clears the map first, then call Tostring(Src)
    ''' </summary>
    ''' <remarks>
    ''' Calls: FromString(Filedata)
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function FromString(ByVal Src As String, ByVal CleanMapFirst As Boolean) As Boolean
        ' Clear and FromString start a new error list, so an error recorded before (such as a file
        ' that could not be read) is recorded again when the parse fails.
        Dim EarlierError As String = LastError()
        If CleanMapFirst Then Clear()
        If FromString(Src) Then Return True
        If EarlierError.Length > 0 Then m_Error.SetError(EarlierError)
        Return False
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Parse Input Data
    ''' Set("Error.Load") := Input Data has no Data -> Error
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function FromString(ByVal Src As String) As Boolean
        Try
            m_Error.Clear()
            ' Empty input records the failure as the entry Error.Load inside the map data.
            If Src.Length = 0 Then
                [Set]("Error.Load", "1")
                Return False
            End If
            m_MemoryStream = New System.IO.MemoryStream(Src.Length)
            ' Windows-1252 is one byte per character, so the byte count equals Src.Length and fits
            ' the stream's initial capacity. Characters the code page cannot represent do not come
            ' back unchanged.
            Dim bascii() As Byte = m_Enc.GetBytes(Src)
            m_MemoryStream.Write(bascii, 0, bascii.Length)
            m_MemoryStream.Seek(0, IO.SeekOrigin.Begin)
            m_Reader = New System.IO.BinaryReader(m_MemoryStream, m_Enc)
            ParseMap()
            m_Reader.Close()
            m_MemoryStream.Close()
            Return True
        Catch myex As System.IO.IOException
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
        End Try
        Return False
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Read the Next Line from the input data stream
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function ReadNextLine(ByRef Result As String) As Boolean
        ' Read in a line from the stream
        ' Update as needed to handle other newline char sets or to remove whitespace
        Dim NextChar As Char
        Dim NewLine As String

        Try
            If m_Reader.PeekChar = -1 Then
                Return False
            End If
            NewLine = ""
            While m_Reader.PeekChar <> -1
                NextChar = m_Reader.ReadChar()
                If NextChar.Equals(ControlChars.Cr) Then Exit While
                If NextChar.Equals(ControlChars.Lf) Then Exit While
                ' Tabs are dropped wherever they appear. This strips the indentation ToString
                ' writes, and also removes any tab inside a quoted value.
                If Not NextChar.Equals(ControlChars.Tab) Then NewLine += NextChar
            End While
            ' The whole run of CR and LF after a line is swallowed, so CRLF counts as one break
            ' and blank lines never reach the parser.
            While m_Reader.PeekChar <> -1
                If Not Convert.ToChar(m_Reader.PeekChar).Equals(ControlChars.Cr) AndAlso _
                   Not Convert.ToChar(m_Reader.PeekChar).Equals(ControlChars.Lf) Then Exit While
                m_Reader.ReadChar()
            End While
            ' Input that ended in line breaks alone yields no further line.
            If NewLine.Length = 0 AndAlso m_Reader.PeekChar = -1 Then Return False
            NewLine = Trim(NewLine)
            ' A whole-line // comment is handed on as an empty line.
            If NewLine.StartsWith("//") Then NewLine = ""
            Result = NewLine
            Return True
        Catch myex As System.IO.IOException
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
            Return False
        End Try
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Internal for String Parser.  Gets the next char not including whitespace 
    ''' </summary>
    ''' <param name="Src">Current Line of Data</param>
    ''' <param name="Ptr">Current Position in Src string</param>
    ''' <returns>The next char in SRC, "" if End of String</returns>
    ''' -----------------------------------------------------------------------------
    Private Function GetNextChar(ByRef Src As String, ByRef Ptr As Integer) As String
        ' Internal for String Parser
        ' Gets the next char not including whitespace 
        '       Src: Current Line of Data
        '       Ptr: Current Position in Src string
        '    Return: Next Char in SRC, "" if End of String
        While Ptr < Src.Length
            ' Whitespace is skipped. At the end of the line, "" is returned with Ptr equal to
            ' Src.Length.
            If Not Char.IsWhiteSpace(Src, Ptr) Then
                GetNextChar = Src.Substring(Ptr, 1)
                Ptr += 1
                Exit Function
            End If
            Ptr += 1
        End While
        Return ""
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Internal for String Parser.  Gets the next Char from (Ptr)
    ''' up to the next Quote char ("), includig whitespace. Returns in ""
    ''' </summary>
    ''' <param name="Src">Current Line of Data</param>
    ''' <param name="Ptr">Starting Position of Src String(Current Position)</param>
    ''' <returns>Tring Found between starting pos and next Quote char("), "" if none </returns>
    ''' -----------------------------------------------------------------------------
    Private Function GetToNextQuote(ByRef Src As String, ByRef Ptr As Integer) As String
        ' Internal for String parser.
        ' Gets the next Char from (Ptr) up to the next Quote char ("), 
        ' includig whitespace. Returns in ""
        '       Src: Current Line of Data
        '       Ptr: Starting Position of Src String(Current Position)
        '    Return: String found between Starting Pos, and next Quote Char (") 
        '            "" if end found 
        Dim Result As String

        Result = ""
        While Ptr < Src.Length
            ' The first quote ends the text, because there is no escape here; Ptr is left just
            ' past it.
            If Src.Substring(Ptr, 1).Equals("""") Then
                Ptr += 1
                Return Result
            End If
            Result += Src.Substring(Ptr, 1)
            Ptr += 1
        End While
        ' With no closing quote, the error is set, "" is returned, and Ptr is left at the end of
        ' the line.
        m_Error.SetError("Unexpected end of line at " & CStr(Ptr))
        Return ""
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get the Line Data Type
    ''' Handles: Section Start, Section End, Empty, Section label if need, and Label/Value 
    ''' Pairs.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function GetLineType(ByVal LineData As String) As MapLineType
        Dim PosPtr As Integer
        Dim TObj As String
        ' Braces count only when they stand alone on the trimmed line. A line such as "x" { comes
        ' back as Unknown and is skipped.
        If LineData.Length = 0 Then
            Return MapLineType.EmptyLine
        ElseIf LineData.Equals("{") Then
            Return MapLineType.SectionStart
        ElseIf LineData.Equals("}") Then
            Return MapLineType.SectionEnd
        End If

        PosPtr = 0
        m_ImportedLabel = ""
        m_ImportedValue = ""

        ' Run to the end of the 1st Quote
        If PosPtr < LineData.Length Then
            TObj = GetNextChar(LineData, PosPtr)
            If TObj.Equals("""") Then
                m_ImportedLabel = GetToNextQuote(LineData, PosPtr)
            Else
                Return MapLineType.Unknown
            End If
        End If

        ' Run to the "="(Go to Value "), or / Whichever is first
        If PosPtr < LineData.Length Then
            TObj = GetNextChar(LineData, PosPtr)
            If TObj.Equals("=") Then
                If PosPtr < LineData.Length Then
                    TObj = GetNextChar(LineData, PosPtr)
                    If TObj.Equals("""") Then
                        m_ImportedValue = GetToNextQuote(LineData, PosPtr)
                        ' An empty quoted value returns here as LabelValue. This keeps "x" = ""
                        ' apart from a bare "x", which opens a section, so empty values survive a
                        ' ToString/FromString round trip.
                        If m_ImportedValue.Length = 0 Then
                            Return MapLineType.LabelValue
                        End If
                    Else
                        Return MapLineType.Unknown
                    End If
                End If
            ElseIf TObj.Equals("/") Then
                ' A label followed by // is still a section label, and the rest of the line is
                ' ignored.
                TObj = GetNextChar(LineData, PosPtr)
                If Not TObj.Equals("/") Then
                    Return MapLineType.Unknown
                End If
            Else
                Return MapLineType.Unknown
            End If
        End If
        ' A label is required: ""="v" and an empty label with no value both fall through to
        ' Unknown.
        If m_ImportedLabel.Length > 0 AndAlso m_ImportedValue.Length > 0 Then
            Return MapLineType.LabelValue
        ElseIf m_ImportedLabel.Length > 0 AndAlso m_ImportedValue.Length = 0 Then
            Return MapLineType.SectionLabel
        End If
        Return MapLineType.Unknown
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Parse Map Internals.
    ''' Calls ParseMap() If required to parse data
    ''' Calls GetLineType to determine if string is Label, Map start/end, Empty, Pure String
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function ParseMap(ByVal CleanMapFirst As Boolean) As Boolean
        If CleanMapFirst Then Clear()
        Return ParseMap()
    End Function
    Private Function ParseMap() As Boolean
        Try
            Dim LineData As String
            Dim Indent As Integer
            Dim CurrentMap As StringStack
            LineData = ""
            Indent = 0
            CurrentMap = New StringStack
            m_Error.Clear()
            Do While ReadNextLine(LineData)
                ' GetLineType leaves the label and value it found in m_ImportedLabel and
                ' m_ImportedValue, and each branch below reads them before the next line is
                ' classified. Unknown lines are passed over with no error.
                Select Case GetLineType(LineData)
                    Case MapLineType.SectionStart
                        Indent += 1

                    Case MapLineType.SectionEnd
                        Indent -= 1
                        CurrentMap.Pop()

                    Case MapLineType.SectionLabel

                        ' Nesting follows the label stack, not the braces. The label is pushed
                        ' here and only a closing brace pops it, while an opening brace only
                        ' raises Indent. The stack text is joined straight onto the label, so it
                        ' has to read as empty or end in a dot for MakeMap and Set to receive a
                        ' dotted path.
                        MakeMap(CurrentMap.ToString + m_ImportedLabel)
                        CurrentMap.Push(m_ImportedLabel)

                    Case MapLineType.LabelValue
                        [Set](CurrentMap.ToString + m_ImportedLabel, m_ImportedValue)

                    Case MapLineType.EmptyLine

                End Select
            Loop
            Return True
        Catch myex As System.IO.IOException
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
            Return False
        End Try
    End Function
#End Region
#Region " VarMap Functions: XML IO "
    Private Sub XmlExtraction(ByVal LineData As String, ByRef HasStart As Boolean, ByRef HasEnd As Boolean, ByRef Tag As String, ByRef Value As String)
        Dim FoundPtr As Integer
        Dim FoundPtr2 As Integer
        Dim TagData As String
        FoundPtr = 0
        HasStart = False
        HasEnd = False
        Tag = ""
        Value = ""
        ' The first start bracket and the first end bracket after it delimit the tag. A tag
        ' containing a slash anywhere counts as an end tag.
        If InStr(LineData, m_XmlStartChar, CompareMethod.Text) > 0 Then
            FoundPtr = InStr(LineData, m_XmlStartChar, CompareMethod.Text)
            FoundPtr2 = InStr(FoundPtr, LineData, m_XmlEndChar, CompareMethod.Text)
            ' A start bracket with no end bracket after it is no tag, and the line fails to parse.
            If FoundPtr2 = 0 Then Exit Sub
            TagData = Mid(LineData, FoundPtr + 1, FoundPtr2 - FoundPtr - 1)
            If InStr(TagData, "/", CompareMethod.Text) = 0 Then
                HasStart = True
                Tag = TagData
            Else
                HasEnd = True
                Exit Sub

            End If
            ' Text between the first end bracket and the next start bracket is the value. For
            ' [Setting1]Value1[/Setting1], FoundPtr is 1 and FoundPtr2 is 10, giving tag Mid(2, 8)
            ' = Setting1. The next start bracket is at 17, giving value Mid(11, 6) = Value1.
            If InStr(FoundPtr2, LineData, m_XmlStartChar, CompareMethod.Text) > 0 Then
                HasEnd = True
                FoundPtr = InStr(FoundPtr2, LineData, m_XmlStartChar, CompareMethod.Text)
                TagData = Mid(LineData, FoundPtr2 + 1, FoundPtr - FoundPtr2 - 1)
                Value = TagData
            End If
        End If
        Exit Sub

    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Format LineData to match Map/Label format.
    ''' Examples:
    ''' <[Root]([
    '''   Param1 = "Value1"
    '''   Param2 = "Value2"
    ''' ]>
    ''' Returns:
    ''' "Root"
    ''' {
    '''   "Param1"= "Value1"
    '''   "Param2"= "Value2"
    ''' }
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function ParseXmlLine(ByVal LineData As String, ByRef Dest As String) As Boolean
        Dim HasStart As Boolean
        Dim HasEnd As Boolean
        Dim MTag As String
        Dim MValue As String

        HasStart = False
        HasEnd = False
        MTag = ""
        MValue = ""

        ' Empty lines, which include whole-line // comments after ReadNextLine, add nothing.
        If LineData.Length = 0 Then Return True
        XmlExtraction(LineData, HasStart, HasEnd, MTag, MValue)
        ' Start tag only opens a section, start plus value makes a label line, and end tag only
        ' closes a section. [Setting1][/Setting1] becomes "Setting1" = "", which parses as an
        ' empty value.
        If HasStart And Not HasEnd Then
            Dest += """" + MTag + """" + vbCrLf + "{" + vbCrLf
            Return True
        ElseIf HasStart And HasEnd Then
            Dest += """" + MTag + """" + " = " + """" + MValue + """" + vbCrLf
            Return True
        ElseIf Not HasStart And HasEnd Then
            Dest += "}" + vbCrLf
            Return True
        Else
            m_Error.SetError("Failed to parse XML: " + LineData)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Parse an XML Structured file
    ''' Support stucture is as follows:
    ''' [Tag1]
    '''   [Setting1]Value1[/Setting1]
    '''   [Setting1][/Setting1]
    '''   [SubSection1]
    '''     [Setting2]Value2[/Setting2]
    '''     [Setting3]Value3[/Setting3]
    '''   [/SubSection1]
    ''' [/Tag1]
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function FromXML(ByVal Src As String) As Boolean
        Try
            Dim LineData As String
            Dim NewLine As String
            Dim VMList As VarMap
            Dim TempStr As String
            Dim Complete As Boolean = True

            m_MemoryStream = New IO.MemoryStream(Src.Length)
            Dim bascii() As Byte = m_Enc.GetBytes(Src)
            m_MemoryStream.Write(bascii, 0, bascii.Length)
            m_MemoryStream.Seek(0, IO.SeekOrigin.Begin)
            m_Reader = New IO.BinaryReader(m_MemoryStream, m_Enc)

            LineData = ""
            NewLine = ""
            m_Error.Clear()
            Do While ReadNextLine(LineData)
                ' Reading stops at the first line that does not parse, and the lines converted up
                ' to that point are still loaded, but FromXML then returns False.
                If Not ParseXmlLine(LineData, NewLine) Then Complete = False : Exit Do
            Loop
            VMList = New VarMap
            VMList.FromString(NewLine, True)
            ' Only the contents of the outermost tag named root are loaded; Option Compare Text
            ' makes the name match in any case. With any other top tag, GetSubMap returns a new
            ' empty map, and this map ends up empty. Going through a temporary map means this map
            ' receives the entries inside root, not a map labelled root.
            TempStr = VMList.GetSubMap("root").ToString
            FromString(TempStr, True)
            ' FromString starts a new error list, so the failed line is recorded after it.
            If Not Complete Then m_Error.SetError("Failed to parse XML: " + LineData)
            Return Complete
        Catch myex As System.IO.IOException
            m_Error.SetError(myex.Message, System.Reflection.MethodBase.GetCurrentMethod().ToString)
            Return False
        End Try
    End Function
#End Region
#Region " Class Data "
    ''' <summary>
    ''' A single named string value. Value holds the escaped text that Set stores.
    ''' </summary>
    Public Class MapValueObject
        Private m_Label As String
        Private m_Value As String
        Public Property Label() As String
            Get
                Return m_Label
            End Get
            Set(Value As String)
                m_Label = Value
            End Set
        End Property
        Public Property Value() As String
            Get
                Return m_Value
            End Get
            Set(Value As String)
                m_Value = Value
            End Set
        End Property
    End Class

    Private m_Label As String = ""

    Private m_MapData As New ArrayList
    Private m_LastItemIndex As Integer = -1
    Private m_Error As New ErrorObject
    ''' <summary>
    ''' Used for both FromString and FromXML input.
    ''' </summary>
    Private m_Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Windows-1252")
    ''' <summary>
    ''' These are replaced by each parse on this instance and read by ReadNextLine until that parse
    ''' ends.
    ''' </summary>
    Private m_MemoryStream As System.IO.MemoryStream
    Private m_Reader As IO.BinaryReader
    ''' <summary>
    ''' Written by GetLineType and read by ParseMap right after each call.
    ''' </summary>
    Private m_ImportedLabel As String = ""
    Private m_ImportedValue As String = ""
    ''' <summary>
    ''' Square brackets stand in for tag delimiters in both ToXML and XmlExtraction.
    ''' </summary>
    Private m_XmlStartChar As String = "["
    Private m_XmlEndChar As String = "]"
#End Region
End Class
