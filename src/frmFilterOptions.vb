' Lets the user edit a display filter in a dialog, where each date, size and pattern criterion has
' an on/off checkbox and an input box. Load copies the criteria stored in m_DisplayFilter into the
' controls. The CheckedChanged handlers keep each input's Enabled state matched to its checkbox.
' OK reads those Enabled states, checks the regular expression and writes every criterion back
' into m_DisplayFilter. Cancel writes nothing and only sets the dialog result.
Imports ElraVan.FolderUsage.DisplayFilter
Imports System.Text.RegularExpressions

Friend Class frmFilterOptions
    Private m_DisplayFilter As DisplayFilter

    ''' <summary>
    ''' The filter is stored right after InitializeComponent, so it is already set when the Load
    ''' handler reads it.
    ''' </summary>
    Public Sub New(ByVal p_DisplayFilter As DisplayFilter)
        Me.InitializeComponent()
        Me.m_DisplayFilter = p_DisplayFilter
    End Sub

    Private Sub frmFilterOptions_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        With Me.m_DisplayFilter
            ' Only enabled criteria are copied in; disabled ones keep the designer's control
            ' values. Setting Checked fires the CheckedChanged handler, which enables the picker.
            ' The explicit Enabled line still matters when the box was already checked at design
            ' time, because then no event fires.
            If .CreatedBeforeEnabled Then
                Me.chkCreatedBefore.Checked = True
                Me.dtpCreatedBefore.Value = .CreatedBeforeValue
                Me.dtpCreatedBefore.Enabled = True
            End If
            If .CreatedAfterEnabled Then
                Me.chkCreatedAfter.Checked = True
                Me.dtpCreatedAfter.Value = .CreatedAfterValue
                Me.dtpCreatedAfter.Enabled = True
            End If
            If .LastAccessedBeforeEnabled Then
                Me.chkAccessedBefore.Checked = True
                Me.dtpAccessedBefore.Value = .LastAccessedBeforeValue
                Me.dtpAccessedBefore.Enabled = True
            End If
            If .LastAccessedAfterEnabled Then
                Me.chkAccessedAfter.Checked = True
                Me.dtpAccessedAfter.Value = .LastAccessedAfterValue
                Me.dtpAccessedAfter.Enabled = True
            End If
            If .LastModifiedBeforeEnabled Then
                Me.chkModifiedBefore.Checked = True
                Me.dtpModifiedBefore.Value = .LastModifiedBeforeValue
                Me.dtpModifiedBefore.Enabled = True
            End If
            If .LastModifiedAfterEnabled Then
                Me.chkModifiedAfter.Checked = True
                Me.dtpModifiedAfter.Value = .LastModifiedAfterValue
                Me.dtpModifiedAfter.Enabled = True
            End If
            If .SmallerThanEnabled Then
                Me.chkSmallerThan.Checked = True
                ' Sizes are held in bytes but shown in kilobytes, so 1536 bytes appears as 1.5.
                ' ToString here and Double.TryParse in cmdOK_Click both use the current culture,
                ' which keeps the decimal separator consistent between display and reading.
                Me.txtSmallerThan.Text = (.SmallerThanValue / 1024.0).ToString()
                Me.txtSmallerThan.Enabled = True
            End If
            If .LargerThanEnabled Then
                Me.chkLargerThan.Checked = True
                Me.txtLargerThan.Text = (.LargerThanValue / 1024.0).ToString()
                Me.txtLargerThan.Enabled = True
            End If
            If .RegExEnabled Then
                Me.chkRegEx.Checked = True
                ' The stored pattern is written as free text, so it survives even though it may
                ' not match any of the preset items added below.
                Me.cboRegEx.Text = .RegExValue
                Me.cboRegEx.Enabled = True
            End If
            ' The presets are only suggestions and are added on every Load. The leading (?i) makes
            ' each pattern case-insensitive, so "(?i)\.txt$" matches both "a.TXT" and "a.txt".
            Me.cboRegEx.Items.Add("(?i)\.(doc|docx)$")
            Me.cboRegEx.Items.Add("(?i)\.(xls|xlsx)$")
            Me.cboRegEx.Items.Add("(?i)\.(jpg|jpeg)$")
            Me.cboRegEx.Items.Add("(?i)\.(avi|mpg|mpeg|mkv)$")
            Me.cboRegEx.Items.Add("(?i).*\.bat$")
            Me.cboRegEx.Items.Add("(?i)\.mp3$")
            Me.cboRegEx.Items.Add("(?i)\.txt$")
            Me.cboRegEx.Items.Add("(?i)^Backup of")
            Me.chkOnlyFoldersWithVisibleFiles.Checked = .FoldersWithVisibleFiles
        End With
    End Sub

    ''' <summary>
    ''' These handlers matter to cmdOK_Click, which reads each input's Enabled state rather than the
    ''' checkbox. Unchecking a box therefore disables that criterion on OK.
    ''' </summary>
    Private Sub chkLastCreatedBefore_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCreatedBefore.CheckedChanged
        Me.dtpCreatedBefore.Enabled = Me.chkCreatedBefore.Checked
    End Sub
    Private Sub chkLastCreatedAfter_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCreatedAfter.CheckedChanged
        Me.dtpCreatedAfter.Enabled = Me.chkCreatedAfter.Checked
    End Sub
    Private Sub chkLastAccessedBefore_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAccessedBefore.CheckedChanged
        Me.dtpAccessedBefore.Enabled = Me.chkAccessedBefore.Checked
    End Sub
    Private Sub chkLastAccessedAfter_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAccessedAfter.CheckedChanged
        Me.dtpAccessedAfter.Enabled = Me.chkAccessedAfter.Checked
    End Sub
    Private Sub chkLastModifiedBefore_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkModifiedBefore.CheckedChanged
        Me.dtpModifiedBefore.Enabled = Me.chkModifiedBefore.Checked
    End Sub
    Private Sub chkLastModifiedAfter_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkModifiedAfter.CheckedChanged
        Me.dtpModifiedAfter.Enabled = Me.chkModifiedAfter.Checked
    End Sub
    Private Sub chkSmallerThan_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSmallerThan.CheckedChanged
        Me.txtSmallerThan.Enabled = Me.chkSmallerThan.Checked
    End Sub
    Private Sub chkLargerThan_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkLargerThan.CheckedChanged
        Me.txtLargerThan.Enabled = Me.chkLargerThan.Checked
    End Sub
    Private Sub chkRegEx_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkRegEx.CheckedChanged
        Me.cboRegEx.Enabled = Me.chkRegEx.Checked
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim i_regExValue As String = Me.cboRegEx.Text
            ' The pattern is checked only while the combo is enabled. Constructing a Regex parses
            ' the pattern and throws on bad syntax; the object itself is discarded. Exit Sub comes
            ' before any filter field is written, so a bad pattern changes nothing and the dialog
            ' stays open.
            If Me.cboRegEx.Enabled Then
                Try
                    Dim i_Regex = New Regex(i_regExValue)
                Catch ex As Exception
                    MsgBox(String.Format("RegEx error: {0}{0}{1}", vbCrLf, ex.Message))
                    Exit Sub
                End Try
            End If
            ' Each criterion follows the same steps: its flag copies its control's Enabled state,
            ' and a disabled criterion has its value reset, so stale values are not kept.
            With Me.m_DisplayFilter
                .CreatedBeforeEnabled = Me.dtpCreatedBefore.Enabled
                If .CreatedBeforeEnabled Then
                    .CreatedBeforeValue = Me.dtpCreatedBefore.Value
                Else
                    .CreatedBeforeValue = Nothing
                End If
                .CreatedAfterEnabled = Me.dtpCreatedAfter.Enabled
                If .CreatedAfterEnabled Then
                    .CreatedAfterValue = Me.dtpCreatedAfter.Value
                Else
                    .CreatedAfterValue = Nothing
                End If
                .LastAccessedBeforeEnabled = Me.dtpAccessedBefore.Enabled
                If .LastAccessedBeforeEnabled Then
                    .LastAccessedBeforeValue = Me.dtpAccessedBefore.Value
                Else
                    .LastAccessedBeforeValue = Nothing
                End If
                .LastAccessedAfterEnabled = Me.dtpAccessedAfter.Enabled
                If .LastAccessedAfterEnabled Then
                    .LastAccessedAfterValue = Me.dtpAccessedAfter.Value
                Else
                    .LastAccessedAfterValue = Nothing
                End If
                .LastModifiedBeforeEnabled = Me.dtpModifiedBefore.Enabled
                If .LastModifiedBeforeEnabled Then
                    .LastModifiedBeforeValue = Me.dtpModifiedBefore.Value
                Else
                    .LastModifiedBeforeValue = Nothing
                End If
                .LastModifiedAfterEnabled = Me.dtpModifiedAfter.Enabled
                If .LastModifiedAfterEnabled Then
                    .LastModifiedAfterValue = Me.dtpModifiedAfter.Value
                Else
                    .LastModifiedAfterValue = Nothing
                End If
                .SmallerThanEnabled = Me.txtSmallerThan.Enabled
                If .SmallerThanEnabled Then
                    Dim i_smallerThen As Double
                    If Double.TryParse(Me.txtSmallerThan.Text, i_smallerThen) Then
                        ' Kilobytes are stored as bytes: typing 5 stores 5120, and the 1.5 that
                        ' Load shows for 1536 bytes stores 1536 again. Text that is not a number
                        ' stores 0 but leaves the filter enabled.
                        .SmallerThanValue = CLng(i_smallerThen * 1024)
                    Else
                        .SmallerThanValue = 0
                    End If
                Else
                    .SmallerThanValue = 0
                End If
                ' This works like the smaller-than branch: 2.5 stores 2560. A number too large for
                ' a Long makes CLng throw. The outer Catch then reports the error and the dialog
                ' stays open, but filter fields already assigned above keep their new values.
                .LargerThanEnabled = Me.txtLargerThan.Enabled
                If .LargerThanEnabled Then
                    Dim i_largerThen As Double
                    If Double.TryParse(Me.txtLargerThan.Text, i_largerThen) Then
                        .LargerThanValue = CLng(i_largerThen * 1024)
                    Else
                        .LargerThanValue = 0
                    End If
                Else
                    .LargerThanValue = 0
                End If
                .RegExEnabled = Me.cboRegEx.Enabled
                If .RegExEnabled Then
                    ' This is the same text that passed the Regex check above, read once before
                    ' validation.
                    .RegExValue = i_regExValue
                Else
                    .RegExValue = String.Empty
                End If
                ' This option is saved whatever the state of the other criteria.
                .FoldersWithVisibleFiles = Me.chkOnlyFoldersWithVisibleFiles.Checked
            End With
            ' Setting DialogResult lets the caller of ShowDialog tell OK from Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' The message names the form's type and this method, so the source of an unexpected
            ' error can be found from the message box alone.
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' No filter field is touched here, so m_DisplayFilter keeps the values it had before the
    ''' dialog opened.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
