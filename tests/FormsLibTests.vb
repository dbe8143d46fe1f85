Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class FormsLibTests

    ''' <summary>Reaches the key and leave handling of xtb as a form would.</summary>
    Private Class xtbProbe
        Inherits xtb.xtb

        ''' <summary>
        ''' Raises the key press as typing would. It returns True when the box let the character
        ''' through, that is, when its handler did not mark the event handled.
        ''' </summary>
        Public Function Press(ByVal ch As Char) As Boolean
            Dim e As New KeyPressEventArgs(ch)
            OnKeyPress(e)
            Return Not e.Handled
        End Function

        ''' <summary>
        ''' Raises Validating as leaving the control does. That is where the box formats its text
        ''' and sets ValidData.
        ''' </summary>
        Public Sub LeaveBox()
            OnValidating(New CancelEventArgs)
        End Sub
    End Class

    <Fact>
    Public Sub Xtb_RefusesBadKeys_ChecksDecimalsRangeAndRequiredOnLeaving()
        Using x As New xtbProbe
            x.DataType = xtb.xtb.eDataType.Decimal
            x.DecimalPlaces = 2
            x.Text = "12.34"
            ' With the caret at the end of "12.34" and two decimal places, a letter, a third
            ' decimal and a second point are all refused. With the caret at position 0, a digit in
            ' the integer part is still accepted, so the decimal limit depends on where the caret
            ' is.
            x.SelectionStart = x.Text.Length

            Assert.False(x.Press("a"c))
            Assert.False(x.Press("5"c))     ' a third decimal
            Assert.False(x.Press("."c))     ' a second point
            x.SelectionStart = 0
            Assert.True(x.Press("9"c))

            x.Text = "7.5"
            ' On leaving, the text is padded to DecimalPlaces: "7.5" becomes "7.50".
            x.LeaveBox()
            Assert.Equal("7.50", x.Text)
            Assert.True(x.ValidData)

            x.DataType = xtb.xtb.eDataType.Numeric
            x.Text = "10"
            x.SelectionStart = 2
            ' A Numeric box takes digits only, so both the point and a letter are refused.
            Assert.False(x.Press("."c))
            Assert.False(x.Press("x"c))
            Assert.True(x.Press("0"c))

            x.DataType = xtb.xtb.eDataType.Integer
            ' With the range 1 to 100, leaving with 250 gives invalid data and leaving with 50
            ' gives valid data.
            x.RangeMin = 1
            x.RangeMax = 100
            x.Text = "250"
            x.LeaveBox()
            Assert.False(x.ValidData)
            x.Text = "50"
            x.LeaveBox()
            Assert.True(x.ValidData)

            x.Required = True
            x.MustFillColor = Drawing.Color.Red
            x.Text = ""
            ' A required box left empty is invalid and is painted with MustFillColor.
            x.LeaveBox()
            Assert.False(x.ValidData)
            Assert.Equal(Drawing.Color.Red, x.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ClsSL_SavesNamedListAndReadsItBack()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".lst")
        Try
            Dim sl As New CollectionMgmt.clsSL(sFile)
            sl.SaveList(New String() {"NIFTY", "SENSEX"}, "myList", False)
            sl.Save2File()

            Dim sl2 As New CollectionMgmt.clsSL(sFile)
            ' The list saved as "myList" is read back under "MYLIST", and a name never saved gives
            ' Nothing.
            Assert.Equal(New String() {"NIFTY", "SENSEX"}, CType(sl2.GetValue("MYLIST"), String()))
            Assert.Null(sl2.GetValue("OTHER"))
        Finally
            File.Delete(sFile)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a new form at 10,10 with a 200x100 client area, with settings attached. When bMove is
    ''' set, it moves and resizes the form, pumping messages after each change. The caller closes
    ''' the form, and the test below expects the new bounds to be stored by then.
    ''' </summary>
    Private Function ShowWithSettings(ByVal sDefFile As String, ByVal bMove As Boolean) As Form
        Dim frm As New Form
        Dim fs As New FormSettings.clsFormSettings
        fs.FileName = sDefFile
        fs.ParentForm = frm
        fs.FormName = "frmTest"
        fs.UserId = "tester"
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = New Drawing.Point(10, 10)
        frm.ClientSize = New Drawing.Size(200, 100)
        frm.Show()
        Application.DoEvents()
        If bMove Then
            frm.Location = New Drawing.Point(123, 77)
            frm.ClientSize = New Drawing.Size(321, 211)
            Application.DoEvents()
        End If
        Return frm
    End Function

    <Fact>
    Public Sub ClsFormSettings_RestoresLocationAndSizeOnNextLoad()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sDir)
        ' The settings code builds its paths with "\": the user's file is <dir>\tester\Test.gst.
        Dim sDefFile As String = sDir & "\Test_def.gst"
        Try
            Dim frm As Form = ShowWithSettings(sDefFile, True)
            frm.Close()
            frm.Dispose()

            ' The second form is not moved, so it must come up with the first form's last bounds
            ' rather than the 10,10 and 200x100 it was given before Show.
            frm = ShowWithSettings(sDefFile, False)
            Try
                Assert.Equal(New Drawing.Point(123, 77), frm.Location)
                Assert.Equal(New Drawing.Size(321, 211), frm.ClientSize)
            Finally
                frm.Close()
                frm.Dispose()
            End Try
        Finally
            Directory.Delete(sDir, True)
            ' Where "\" is no separator (Linux) those paths are names of entries in the temp folder.
            For Each s As String In Directory.GetFileSystemEntries(Path.GetTempPath())
                ' Only entries whose names contain the test folder's name followed by "\" are
                ' removed, whether each is a folder or a file.
                If s.Contains(Path.GetFileName(sDir) & "\") Then
                    If Directory.Exists(s) Then Directory.Delete(s, True) Else File.Delete(s)
                End If
            Next
        End Try
    End Sub

End Class
