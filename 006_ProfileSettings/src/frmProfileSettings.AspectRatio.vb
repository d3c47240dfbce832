' Form logic that keeps a profile's width and height boxes and the dimensions drop-down in step.
' When the aspect-ratio lock is on, a ratio category from GetAspectRatioCategory decides the
' outcome: for category 0 the other dimension is derived at a 4:3 proportion, and for category 2
' the last accepted values are restored. Both handlers depend on the shared _lastWidth and
' _lastHeight fields as fallbacks. DimensionComparer orders "WxH" entries by width.
Imports FFConversionSettings
Imports System.Globalization

Partial Public Class frmProfileSettings
    Inherits Form

    Public Delegate Sub EventShowHelpEventHandler(ByVal link As String)

    ''' <summary>
    ''' Sorts size entries numerically by the width before the first "x", so "1280x720" sorts before
    ''' "1920x1080", unlike a plain string sort.
    ''' </summary>
    Private Class DimensionComparer
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) _
            As Integer Implements System.Collections.IComparer.Compare

            ' An item without "x" sorts after a size and equal to another such item.
            If Not x.ToString.Contains("x") Then
                Return If(y.ToString.Contains("x"), 1, 0)
            End If

            ' A size sorts before an item without "x", so "CUSTOM" stays last.
            If Not y.ToString.Contains("x") Then
                Return -1
            End If

            Dim parts() As String

            Try
                parts = x.ToString.Split(New Char() {"x"c})
                Dim strX As String = parts(0)
                ' The implicit String-to-Integer conversion throws on non-numeric text, which
                ' sends both items to the string comparison in the Catch.
                Dim intX As Integer = strX.Trim(Chr(0))

                parts = y.ToString.Split(New Char() {"x"c})
                Dim strY As String = parts(0)
                Dim intY As Integer = strY.Trim(Chr(0))

                Return intX.CompareTo(intY)
            Catch ex As Exception
                Return String.Compare(x.ToString, y.ToString())
            End Try
        End Function
    End Class

#Region "Form Functions"

#Region "Aspect Ratio Functions"
    Private Sub OnDimensionsInputChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxLockAspectRatio.CheckedChanged
        ' This only runs when the lock is checked and both boxes hold text. A parse failure on
        ' either box escapes this handler.
        If Not String.IsNullOrEmpty(tbxProfileHeight.Text) AndAlso Not String.IsNullOrEmpty(tbxProfileWidth.Text) AndAlso cbxLockAspectRatio.Checked Then

            Dim width As Integer = Integer.Parse(tbxProfileWidth.Text, CultureInfo.InvariantCulture)
            Dim height As Integer = Integer.Parse(tbxProfileHeight.Text, CultureInfo.InvariantCulture)
            ' Category 0 covers wide ratios and every ratio not matched below. For example,
            ' 1920/1080 is about 1.78, which is above 1.4, so it gives 0.
            If GetAspectRatioCategory(width, height) = 0 Then
                If cboProfileVideoDimensions.Text.Equals(ResourceStrings.customDimensionsFF) Then
                    SetHeightFromWidth(width, height, tbxProfileHeight)
                End If
            ElseIf GetAspectRatioCategory(width, height) = 2 Then
                tbxProfileWidth.Text = _lastWidth
                tbxProfileHeight.Text = _lastHeight
            End If

            ' This looks up the "W", separator, "H" text among the drop-down items. When no item
            ' matches, the custom entry is selected instead.
            If cboProfileVideoDimensions.Items.IndexOf(tbxProfileWidth.Text & ResourceStrings.profileDimensionsSeperator & tbxProfileHeight.Text) = -1 Then
                cboProfileVideoDimensions.SelectedIndex =
                    cboProfileVideoDimensions.Items.IndexOf(ResourceStrings.customDimensionsFF)
            Else
                cboProfileVideoDimensions.SelectedIndex =
                    cboProfileVideoDimensions.Items.IndexOf(tbxProfileWidth.Text & ResourceStrings.profileDimensionsSeperator & tbxProfileHeight.Text)
            End If

        End If

        ' This runs whether or not the dimensions were adjusted.
        IsSettingsChanged = True
    End Sub

    Private Function GetAspectRatioCategory(ByVal width As Integer, ByVal height As Integer) As Integer
        Try
            If height.ToString = "" Then
                height = _lastHeight
            End If

            ' VB's "/" gives a Double here. A zero height makes Infinity or NaN, Convert.ToDecimal
            ' then throws, and the Catch falls through to return 0.
            Dim division As Decimal = Convert.ToDecimal(width / height)

            ' The quotient is formatted with the aspectRatio resource pattern and parsed back, both
            ' in the invariant culture, so its precision follows that pattern.
            Dim divisionNumber As String = String.Format(CultureInfo.InvariantCulture, ResourceStrings.aspectRatio, division)
            division = Decimal.Parse(divisionNumber, CultureInfo.InvariantCulture)

            ' A negative quotient is only possible when one dimension is negative, and that gives
            ' category 2.
            If division > 1.3 And division < 1.39 Then
                Return 1
            ElseIf division < 0 Then
                Return 2
            ElseIf division > 1.4 Then
                Return 0
            ElseIf division > 1.7 And division < 1.79 Then
                Return 3
            End If
        Catch ex As Exception
            'Do nothing
        End Try

        ' Ratios below 1.3 and those between 1.39 and 1.4 also reach this default.
        Return 0
    End Function

    Private Sub SetHeightFromWidth(ByVal width As Integer, ByVal height As Integer, ByVal tb As TextBox)
        'Calculate new height
        Dim adaptedheight As Decimal = width * 0.75
        ' This truncates width times 0.75. For example, 1920 gives 1440, and 1001 gives 750.75,
        ' which becomes 750.
        Dim adaptedheightInteger As Integer = Convert.ToInt32(Decimal.Truncate(adaptedheight))
        If adaptedheightInteger < 1 Then
            adaptedheightInteger = 1
            tb.Text = adaptedheightInteger.ToString
        Else
            ' A result above 2000 leaves the box's current text as it is.
            If adaptedheightInteger > 2000 Then
                'Do nothing
            Else
                tb.Text = adaptedheightInteger.ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wired only to the height box's KeyUp event, so the height drives the width while the lock is
    ''' on.
    ''' </summary>
    Private Sub OnDimensionTextKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbxProfileHeight.KeyUp
        Try
            Dim tb As TextBox = DirectCast(sender, TextBox)

            Dim propHeight As Integer

            If tb.Text = "" Then
                propHeight = 0
            Else
                propHeight = Integer.Parse(tb.Text, CultureInfo.InvariantCulture)
            End If

            ' An empty box, 0 or a value over 2000 falls back to _lastHeight, or to 1080 if
            ' _lastHeight itself exceeds 2000. Negative values pass this check and are handled by
            ' category 2 below.
            If propHeight > 2000 Or propHeight = 0 Then
                If _lastHeight > 2000 Then
                    tb.Text = 1080
                    propHeight = 1080
                Else
                    tb.Text = _lastHeight
                    propHeight = _lastHeight
                End If
            End If

            If tb.Name = tbxProfileHeight.Name And cbxLockAspectRatio.Checked Then
                Dim width As Integer = Integer.Parse(tbxProfileWidth.Text, CultureInfo.InvariantCulture)
                If GetAspectRatioCategory(width, propHeight) = 0 Then
                    SetWidthFromHeight(width, propHeight, tbxProfileWidth)
                ElseIf GetAspectRatioCategory(width, propHeight) = 2 Then
                    tb.Text = _lastHeight
                Else
                    'Do nothing
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as letters in either box, is swallowed and the boxes are left as
            ' typed.
            Return
        End Try
    End Sub

    Private Sub SetWidthFromHeight(ByVal width As Integer, ByVal height As Integer, ByVal tb As TextBox)
        ' This divides by 0.75 for 4:3. For example, a height of 1080 gives 1440.
        Dim adaptedwidth As Decimal = height / 0.75
        ' Convert.ToInt32 rounds rather than truncates, so 722 gives 963.
        Dim adaptedwidthInteger As Integer = Convert.ToInt32(adaptedwidth)
        If adaptedwidthInteger < 1 Then
            adaptedwidthInteger = 1
        Else
            If adaptedwidthInteger > 2000 Then
                'Do nothing
            Else
                tb.Text = adaptedwidthInteger.ToString
            End If
        End If
    End Sub

#End Region

#End Region

End Class
