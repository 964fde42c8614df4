Option Compare Text

Public Class LicenceManager
    ''' <summary>
    ''' Licence type codes that ValidateKey returns and ShowKeyStatus maps to check boxes; 0 to 2
    ''' also match the combo indexes added in the Load handler.
    ''' </summary>
    Const LICENSE_TRIAL As Short = 0
    Const LICENSE_LIMITED As Short = 1
    Const LICENSE_UNLIMITED As Short = 2
    Const LICENSE_INVALID As Short = -1
    ''' <summary>
    ''' The character codes of the first key group add up to one of these three totals, which is how
    ''' a key carries its type.
    ''' </summary>
    Const UNLIMITED_TOTAL As Integer = 370 '  Sum of any 5 letters. Or SHow a message. must sum to this.
    Const LIMITED_TOTAL As Integer = 350 '  Sum of any 5 letters. Or SHow a message. must sum to this.
    Const TRIAL_TOTAL As Integer = 360 '  Sum of any 5 letters. Or SHow a message. must sum to this.

    ''' <summary>
    ''' The middle group of every key must add up to 390; with an average code of 78, "NNNNN" is one
    ''' such group.
    ''' </summary>
    Const MIDDLE_FIVE As Integer = 390 'Must always be this text!

    Function GenerateKey(ByVal Customer As String, ByVal KeyType As Integer) As String
        '  Convert to ASCII, from 65= A to 90 = Z
        Dim subkey As Boolean = True
        Dim theKey As String = ""
        Dim Key1 As String
        Dim Key2 As String
        Dim Key3 As String
        Dim t As Integer
        Dim i As Integer
        ' The middle group is built the same way for every licence type.
        Key2 = MakeSubKey(5, MIDDLE_FIVE)
        Key1 = "00000"

        ' KeyType is the combo's SelectedIndex, which lines up with the licence constants; any
        ' other value gives a first group of "ERROR", which ValidateKey rejects.
        Select Case KeyType
            Case LICENSE_LIMITED
                Key1 = MakeSubKey(5, LIMITED_TOTAL)
                Exit Select
            Case LICENSE_TRIAL
                Key1 = MakeSubKey(5, TRIAL_TOTAL)
                Exit Select
            Case LICENSE_UNLIMITED
                Key1 = MakeSubKey(5, UNLIMITED_TOTAL)
                Exit Select
            Case Else
                Key1 = "ERROR"
        End Select
        Key3 = ""
        ' The third group is read from the customer text box rather than the Customer argument,
        ' and the box is upper-cased in place.
        CustomerTextBox.Text = CustomerTextBox.Text.ToUpper()
        If CustomerTextBox.Text.Length >= 3 Then
            t = CustomerTextBox.Text.Length
            If t > 5 Then t = 5
            For i = 1 To t
                ' Mirrors each letter across the alphabet (A becomes Z, B becomes Y), so the
                ' customer "ABC" gives "ZYX"; only the first five characters are used.
                Key3 = Key3 + Chr(90 - Asc(Mid(CustomerTextBox.Text, i, 1)) + 65)
            Next i
        Else
            subkey = False
        End If
        theKey = Key1 + "-" + Key2 + "-" + Key3
        GenerateKey = theKey
    End Function
    ''' <summary>
    ''' Returns N letters, A to Z, whose character codes add up to TheSum, found by random
    ''' adjustment rather than computed directly.
    ''' </summary>
    Function MakeSubKey(ByVal N As Integer, ByVal TheSum As Integer) As String

        Dim i As Integer
        Dim t As Integer
        Dim Number As Integer
        Dim RanIndex As Integer
        Dim Key As String
        Dim Counter As Integer
        ' Indexes 1 to 10 are used and index 0 is left alone; N must not exceed 10.
        Dim ranList(10) As Integer
        i = 0
        t = 0
        Counter = 0

        Randomize()

        ' Make some random numbers.
        For i = 1 To 10
            ' Each starting value is a random code from 65 (A) to 90 (Z).
            ranList(i) = 65 + Int((Rnd(i) * 26))
        Next
        t = 0
        ' Each pass moves one random letter one step toward the target; the 5000-pass cap means
        ' the returned letters are not guaranteed to reach TheSum.
        While ((t <> TheSum) And (Counter < 5000))
            Counter = Counter + 1
            t = 0

            ' Sum up the ranList.
            For i = 1 To N

                t = t + ranList(i)
            Next i
            Number = TheSum - t
            RanIndex = 1 + Int((Rnd(1) * N))
            If (RanIndex > N) Then
                RanIndex = N
            End If
            ' The 65 to 90 bounds keep every adjusted value an upper-case letter, so five letters
            ' can only reach totals from 325 to 450.
            If (Number > 0 And ranList(RanIndex) < 90) Then
                ranList(RanIndex) = ranList(RanIndex) + 1
            End If
            If (Number < 0 And ranList(RanIndex) > 65) Then
                ranList(RanIndex) = ranList(RanIndex) - 1
            End If
        End While
        Key = ""
        For i = 1 To N
            Key = Key + Chr(ranList(i))
        Next i
        MakeSubKey = Key

    End Function
    ''' <summary>
    ''' K is trimmed and upper-cased through ByRef. The result is -1 unless the key has at least 12
    ''' characters with a dash at position 6. For example, "HHHHH-NNNNN-ZYX" passes: 72 times 5 is
    ''' 360 (trial), and 78 times 5 is 390.
    ''' </summary>
    Public Function ValidateKey(ByRef K As String) As Integer

        Dim i As Short
        Dim Sum As Integer
        Dim Name1 As String
        Dim Name2 As String
        Dim ValidKey As Boolean
        ' Return value
        i = 0
        Sum = 0
        Name1 = ""
        Name2 = ""
        ValidKey = True
        ValidateKey = -1
        Sum = 0
        K = UCase(Trim(K))
        If K.Length < 12 Then
            ValidKey = False
        Else
            If (Mid(K, 6, 1) <> "-") Then ValidKey = False
        End If
        If Len(K) >= 11 And ValidKey = True Then
            ' Validate the Key. Make sure its correct.
            For i = 1 To 5
                ' The first five characters are summed to pick the licence type from the three
                ' totals.
                Sum = Sum + Asc(Mid(K, i, 1))
            Next i
            For i = 7 To 11
                Name1 = Name1 & Mid(K, i, 1)
            Next i

            i = 13
            While i <= Len(K)
                Name2 = Name2 & Mid(K, i, 1)
                i = i + 1
            End While
            Select Case Sum
                ' Check which key this is. Trial, Limited, Unlimited are all different.
                Case TRIAL_TOTAL
                    ValidateKey = LICENSE_TRIAL
                Case LIMITED_TOTAL
                    ValidateKey = LICENSE_LIMITED
                Case UNLIMITED_TOTAL
                    ValidateKey = LICENSE_UNLIMITED
                Case Else
                    ValidateKey = LICENSE_INVALID
            End Select
            Sum = 0
            For i = 1 To Name1.Length
                Sum = Sum + Asc(Mid(Name1.ToUpper, i, 1))
            Next i
            ' Even with a valid type total, a middle group that does not sum to 390 makes the key
            ' invalid.
            If (Sum <> MIDDLE_FIVE) Then ValidateKey = LICENSE_INVALID

        End If

    End Function

    Private Sub LicenceManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        KeyTypeCombo.Items.Add("Trial")
        KeyTypeCombo.Items.Add("Limited")
        KeyTypeCombo.Items.Add("Unlimited")
        ' Selects Trial by default, so a key type is always chosen before generating.
        KeyTypeCombo.SelectedIndex = 0

    End Sub

    Private Sub KeyIsLimited_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyIsLimited.CheckedChanged

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Requires more than three characters, which also meets GenerateKey's minimum of three for
        ' building the third group.
        If CustomerTextBox.Text.Length > 3 Then
            ' Setting the text first triggers TheKey_TextChanged, which clears the boxes;
            ' ShowKeyStatus then ticks the result, so this order must be kept.
            Me.TheKey.Text = GenerateKey(CustomerTextBox.Text, KeyTypeCombo.SelectedIndex)
            ShowKeyStatus(ValidateKey(TheKey.Text))
        Else
            MsgBox("Enter a customer name or account number.")
        End If
    End Sub
    ''' <summary>
    ''' Ticks exactly one of the four status boxes for a known code; any other code leaves the boxes
    ''' as they are.
    ''' </summary>
    Sub ShowKeyStatus(ByVal KeyTypeCode As Integer)
        Select Case KeyTypeCode
            Case LICENSE_INVALID
                Me.KeyIsInvalid.Checked = True
                Me.KeyIsLimited.Checked = False
                Me.KeyIsUnlimited.Checked = False
                Me.KeyIsEval.Checked = False
            Case LICENSE_TRIAL
                Me.KeyIsInvalid.Checked = False
                Me.KeyIsLimited.Checked = False
                Me.KeyIsUnlimited.Checked = False
                Me.KeyIsEval.Checked = True
            Case LICENSE_LIMITED
                Me.KeyIsInvalid.Checked = False
                Me.KeyIsLimited.Checked = True
                Me.KeyIsUnlimited.Checked = False
                Me.KeyIsEval.Checked = False
            Case LICENSE_UNLIMITED
                Me.KeyIsInvalid.Checked = False
                Me.KeyIsLimited.Checked = False
                Me.KeyIsUnlimited.Checked = True
                Me.KeyIsEval.Checked = False
        End Select
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.TheKey.Text = Me.TheKey.Text.ToUpper
        ' Checks whatever key was typed or pasted, after upper-casing it.
        ShowKeyStatus(ValidateKey(TheKey.Text))
    End Sub

    Private Sub TheKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TheKey.KeyDown

    End Sub

    Private Sub TheKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TheKey.TextChanged
        ' Clears the status boxes whenever the key text changes, so an old result is not shown for
        ' edited text.
        KeyIsInvalid.Checked = False
        KeyIsLimited.Checked = False
        KeyIsUnlimited.Checked = False
        KeyIsEval.Checked = False
    End Sub

    Private Sub CustomerTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerTextBox.TextChanged

    End Sub

    Private Sub KeyTypeCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyTypeCombo.SelectedIndexChanged

    End Sub
End Class
