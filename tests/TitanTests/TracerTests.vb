Imports System.IO
Imports BRARANIX.Utilities

Public Class TracerTests
    Implements IDisposable

    Public Class Options
        <Tracer.FieldDescription(1, "Alpha", True, True)>
        Public Alpha As Boolean = False
        <Tracer.FieldDescription(2, "Beta", False, True)>
        Public Beta As Boolean = True
    End Class

    Private ReadOnly m_Options As New Options
    Private ReadOnly m_Tracer As New Tracer

    Sub New()
        ' Assigning TraceOptions builds the option check boxes in pnlOptions from the fields of
        ' m_Options, as the second test checks.
        m_Tracer.TraceOptions = m_Options
        m_Tracer.Show()
        Pump(100)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Close only hides the tracer (see the end of the last test), so TraceClosing is set
        ' before the form is disposed.
        m_Tracer.TraceClosing = True
        m_Tracer.Dispose()
    End Sub

    Private Function Box(ByVal Name As String) As CheckBox
        ' Finds an option box by its control name; First throws if no box has that name.
        Return m_Tracer.pnlOptions.Controls.OfType(Of CheckBox).First(Function(C) C.Name = Name)
    End Function

    <Fact>
    Public Sub WritesTextAndArraysWhileActive()
        m_Tracer.WriteLine("hello")
        ' String items are written as two-digit hex, two to a line: 10, 255 and 1 give "0A FF" and
        ' then "01". For the byte array only 7 and 8 appear, each on its own line, and 9 is left
        ' out.
        m_Tracer.WriteArray({"10", "255", "1"}, 2)
        m_Tracer.WriteArray(New Byte() {7, 8, 9}, 2, 1)
        ' While the tracer is hidden, plain writes are dropped; passing True as the second
        ' argument writes them anyway.
        m_Tracer.Hide()
        m_Tracer.WriteLine("hidden")
        m_Tracer.Write("forced", True)
        Pump()
        Dim Text As String = m_Tracer.TraceOutput.Text.Replace(vbCr, "")
        ' Each WriteLine entry starts with the date and the time to the millisecond, followed by a
        ' tab.
        Assert.Matches("\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}" & vbTab & "hello" & vbLf, Text)
        Assert.Contains("0A FF" & vbLf & "01" & vbLf, Text)
        Assert.Contains("07" & vbLf & "08" & vbLf, Text)
        Assert.DoesNotContain("09" & vbLf, Text)
        Assert.DoesNotContain("hidden", Text)
        Assert.Contains("forced", Text)

        ' Twenty forced lines overflow a 200-character cap. Older text is dropped, so the length
        ' stays within 1 to 200 and the newest line remains.
        m_Tracer.MaxTraceLength = 200
        For I As Integer = 1 To 20
            m_Tracer.WriteLine("line " & I, True)
        Next
        Pump()
        Assert.InRange(m_Tracer.TraceOutput.TextLength, 1, 200)
        Assert.Contains("line 20", m_Tracer.TraceOutput.Text)
    End Sub

    <Fact>
    Public Sub OptionsComeFromTheObjectsFieldsAndFollowTheirBoxes()
        ' There is one box per described field, in field order, labelled with the description
        ' text; boxes without a Tag are not option boxes.
        Assert.Equal({"Alpha", "Beta"}, m_Tracer.pnlOptions.Controls.OfType(Of CheckBox).Where(Function(C) C.Tag IsNot Nothing).Select(Function(C) C.Text).Distinct().ToArray())
        Assert.True(Box("Beta").Checked)
        ' Ticking or clearing a box writes straight through to the matching field of the options
        ' object.
        Box("Alpha").Checked = True
        Assert.True(m_Options.Alpha)
        Box("Beta").Checked = False
        Assert.False(m_Options.Beta)

        ' Select All sets Alpha but leaves Beta false, and Deselect All clears Alpha.
        m_Tracer.mnu_SelectAll.PerformClick()
        Assert.True(m_Options.Alpha)
        Assert.False(m_Options.Beta)
        m_Tracer.mnu_DeselectAll.PerformClick()
        Assert.False(m_Options.Alpha)
    End Sub

    <Fact>
    Public Sub MenusSaveChangeFontStayOnTopResizeAndClear()
        m_Tracer.WriteLine("saved line")
        Pump()
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".rtf")
        ' ModalAnswerer answers the save dialog with FileName, and the trace is saved as RTF.
        Using Boxes As New ModalAnswerer(OnDialog:=ModalAnswerer.ChooseFile(FileName))
            m_Tracer.SaveAsToolStripMenuItem.PerformClick()
        End Using
        Dim Saved As String = File.ReadAllText(FileName)
        Assert.StartsWith("{\rtf", Saved)
        Assert.Contains("saved line", Saved)

        m_Tracer.CourierNewToolStripMenuItem.PerformClick()
        m_Tracer.TraceOutput.SelectAll()
        Assert.Equal(New Font("Courier New", 9).Name, m_Tracer.TraceOutput.SelectionFont.Name)

        m_Tracer.mnu_AlwaysOnTop.PerformClick()
        Assert.True(m_Tracer.TopMost)
        Assert.True(m_Tracer.mnu_AlwaysOnTop.Checked)
        m_Tracer.mnu_AlwaysOnTop.PerformClick()
        Assert.False(m_Tracer.TopMost)

        m_Tracer.MaximiseHeightToolStripMenuItem.PerformClick()
        ' Maximise height sets the form to 90% of the primary screen's height.
        Assert.Equal(CInt(Screen.PrimaryScreen.Bounds.Height * 0.9), m_Tracer.Height)

        m_Tracer.ClearAllToolStripMenuItem.PerformClick()
        Assert.Equal("", m_Tracer.TraceOutput.Text)

        ' Close hides the tracer and makes it inactive without disposing it.
        m_Tracer.Close()
        Assert.False(m_Tracer.IsDisposed)
        Assert.False(m_Tracer.Visible)
        Assert.False(m_Tracer.Active)
    End Sub
End Class
