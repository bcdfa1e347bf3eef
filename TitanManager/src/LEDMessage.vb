' Keeps text messages for a Titan controller as key/value maps, along with the list that is saved
' to and loaded from file. Each TextMessage wraps a VarMap holding MessageID, Format, MsgTimer,
' NextMsg and EncodedText, and each property setter marks it DataChanged so callers can tell which
' messages were edited. MessageStore holds the list. It flattens it into one map keyed by list
' position for ToMap and ToFile, and rebuilds it from such a map in FromMap and FromFile with
' change flags cleared. Option Compare Text makes string comparisons, such as the Info label
' check, case-insensitive.
Option Compare Text

Public Class TextMessage
    ''' <summary>
    ''' Backs every property; getters fall back to zero or an empty string when a key is absent, so
    ''' a map lacking these keys still reads as a blank message.
    ''' </summary>
    Private m_Map As BRARANIX.Utilities.VarMap
    Private m_DataChanged As Boolean = False

    ' Constructors
    Sub New()
        ' Default constructor
        ' Note that internal defaults are assigned to the message and this 
        ' copy of the message is immediatly flagged as "DataChanged" if copied
        ' to the Titan controller. This ensures that a newly created message
        ' will get written to the controller with the first SynchronizeMsgs()
        m_Map = New BRARANIX.Utilities.VarMap()
        Call ClearMessage()
        ' **** Following code is required to undo DataChanged state set by ClearMessage
        m_DataChanged = False
    End Sub
    ''' <summary>
    ''' Wraps the sub-map at the empty label of BaseMap; m_DataChanged keeps its False default, so a
    ''' message built this way starts unchanged.
    ''' </summary>
    Sub New(ByVal BaseMap As BRARANIX.Utilities.VarMap)
        m_Map = BaseMap.GetSubMapAsNewVarMap("")
    End Sub

    ''' <summary>
    ''' Discards every key the map held and restores the five defaults; because it sets the change
    ''' flag, calling it on an existing message marks it edited.
    ''' </summary>
    Public Sub ClearMessage()
        m_Map.Clear()
        m_Map.Set("MessageID", "0")
        m_Map.Set("Format", "FF")
        m_Map.Set("MsgTimer", "0")
        m_Map.Set("NextMsg", "0")
        m_Map.Set("EncodedText", "")
        m_DataChanged = True
    End Sub

    ' Properties
    Public Property DataChanged() As Boolean
        Get
            Return m_DataChanged
        End Get
        Set(ByVal value As Boolean)
            m_DataChanged = value
        End Set
    End Property
    Public Property BaseVarMap() As BRARANIX.Utilities.VarMap
        Get
            Return m_Map
        End Get
        Set(ByVal value As BRARANIX.Utilities.VarMap)
            ' Swapping in a whole map counts as a change even if its contents match the old one.
            m_Map = value
            m_DataChanged = True
        End Set
    End Property
    Public Property MessageID() As Integer
        Get
            Return m_Map.GetAsInteger("MessageID", 0)
        End Get
        Set(ByVal value As Integer)
            m_Map.Set("MessageID", value)
            m_DataChanged = True
        End Set
    End Property
    Public Property Format() As Byte
        Get
            ' CType to Byte throws OverflowException when the stored number lies outside 0 to 255,
            ' so such a Format value fails on read.
            Return CType(m_Map.GetAsInteger("Format", 0), Byte)
        End Get
        Set(ByVal value As Byte)
            m_Map.Set("Format", CType(value, Integer))
            m_DataChanged = True
        End Set
    End Property
    Public Property MessageTimer() As Integer
        Get
            Return m_Map.GetAsInteger("MsgTimer", 0)
        End Get
        Set(ByVal value As Integer)
            m_Map.Set("MsgTimer", value)
            m_DataChanged = True
        End Set
    End Property
    Public Property NextMessageID() As Byte
        Get
            ' Same Byte narrowing as Format: a stored NextMsg above 255 throws on read.
            Return CType(m_Map.GetAsInteger("NextMsg", 0), Byte)
        End Get
        Set(ByVal value As Byte)
            m_Map.Set("NextMsg", CType(value, Integer))
            m_DataChanged = True
        End Set
    End Property
    Public Property EncodedText() As String
        Get
            Return m_Map.Get("EncodedText", "")
        End Get
        Set(ByVal value As String)
            m_Map.Set("EncodedText", value)
            m_DataChanged = True
        End Set
    End Property

End Class

Public Class MessageStore

    ' Define a list of messages to manage
    Public m_Store As List(Of TextMessage) = New List(Of TextMessage)
    Private m_IsUpdating As Boolean = False

    ' Constructors
    Sub New(ByVal StoreSize As Integer)
        ' If a size other than zero is specified then message manager will automatically
        ' populate the message list even though none of the messages have any data assigned to them
        If StoreSize <> 0 Then
            ' With StoreSize 3 the list gets three default messages that all have MessageID 0, so
            ' lookups by ID 0 return the first; a negative size makes the loop run zero times.
            m_IsUpdating = True
            For Cntr As Integer = 1 To StoreSize
                m_Store.Add(New TextMessage())
            Next
            m_IsUpdating = False
        End If
    End Sub

    ' Accessors
    Public ReadOnly Property BaseList() As List(Of TextMessage)
        Get
            Return m_Store
        End Get
    End Property
    Public ReadOnly Property IsUpdating() As Boolean
        Get
            Return m_IsUpdating
        End Get
    End Property

    ' Methods
    Public Sub Clear()
        m_Store.Clear()
    End Sub

    ''' <summary>
    ''' Returns the first message whose MessageID matches; when none does it returns a fresh default
    ''' message that is not in the store, so edits to it stay out of the list unless it is passed to
    ''' Add.
    ''' </summary>
    Public Function TextMessage(ByVal ID As Integer) As TextMessage
        For Each TM As TextMessage In m_Store
            If TM.MessageID = ID Then
                Return TM
            End If
        Next
        Return New TextMessage()
    End Function

    ''' <summary>
    ''' Gives the list position of the first matching MessageID, or -1 when none matches.
    ''' </summary>
    Public Function MsgIndex(ByVal ID As Integer) As Integer
        For indx As Integer = 0 To m_Store.Count - 1
            If m_Store(indx).MessageID = ID Then
                Return indx
            End If
        Next
        Return -1
    End Function

    Public Sub Add(ByVal TM As TextMessage)
        m_IsUpdating = True
        m_Store.Add(TM)
        m_IsUpdating = False
    End Sub

    Public Function ToFile(ByVal FileSpec As String) As Boolean
        Dim MsgMap As BRARANIX.Utilities.VarMap = ToMap()
        Call MsgMap.ToFile(FileSpec)
        Return Not MsgMap.InError()
    End Function

    Public Function FromFile(ByVal FileSpec As String) As Boolean
        m_IsUpdating = True
        Dim MsgMap As BRARANIX.Utilities.VarMap = New BRARANIX.Utilities.VarMap
        ' The load result becomes the return value, but FromMap still runs afterwards whatever it
        ' reported, replacing the current list with whatever the map holds.
        FromFile = MsgMap.FromFile(FileSpec)
        Call FromMap(MsgMap)
        m_IsUpdating = False
    End Function

    Public Function ToMap() As BRARANIX.Utilities.VarMap
        ToMap = New BRARANIX.Utilities.VarMap
        Dim MsgNbr As Integer = 0
        For Each TM As TextMessage In m_Store
            ' Each message is merged under its list position, so three messages get labels 0, 1
            ' and 2 whatever their MessageIDs; reordering the list changes the labels written.
            ToMap.MergeMap(CStr(MsgNbr), TM.BaseVarMap, True)
            MsgNbr += 1
        Next
    End Function

    Public Sub FromMap(ByVal Src As BRARANIX.Utilities.VarMap)
        m_IsUpdating = True
        m_Store.Clear()
        Dim MsgList As String() = Src.GetLabelListAsArray("", BRARANIX.Utilities.VarMap.GetMode.Default)
        For indx As Integer = 0 To MsgList.Length - 1
            ' Every top-level label other than Info becomes a message; under Option Compare Text,
            ' labels spelled INFO or info are skipped too.
            If MsgList(indx) <> "Info" Then
                Dim NewTextMessage As New TextMessage(Src.GetSubMap(MsgList(indx)))
                NewTextMessage.DataChanged = False
                m_Store.Add(NewTextMessage)
            End If
        Next
        m_IsUpdating = False
    End Sub

    Public Sub SetAllChangeFlags()
        m_IsUpdating = True
        For Each TM As TextMessage In m_Store
            TM.DataChanged = True
        Next
        m_IsUpdating = False
    End Sub
    Public Sub ClearAllChangeFlags()
        m_IsUpdating = True
        For Each TM As TextMessage In m_Store
            TM.DataChanged = False
        Next
        m_IsUpdating = False
    End Sub


End Class
