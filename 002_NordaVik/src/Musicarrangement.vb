' Builds a three-level music command picker from the MUSIC device type's methods whose name starts
' with "播放", and turns the chosen items into a comma-separated code string in GmusicVal plus
' readable text. Callers set basicClass, and optionally G_input, before the form loads. Load fills
' ComboBox1 and two lookup dictionaries. Setting ComboBox1's index then fires a chain of
' SelectedIndexChanged handlers that refill ComboBox3 and ComboBox2 and compose the result.
' CheckDataIsOk checks a saved three-number string against the same method definitions without
' opening the form. Option Compare Text makes the = string comparisons below ignore case.
Option Compare Text
Public Class MusicArrangement
    Public basicClass As DeviceObjectClasses
    ''' <summary>
    ''' Keyed by a ComboBox1 item (parameter 1's DataRange), holding the parameter 2 choices shown
    ''' in ComboBox2.
    ''' </summary>
    Dim gMUSICdic As Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' Keyed the same way, holding the comma-split parameter 0 choices shown in ComboBox3.
    ''' </summary>
    Dim gcMUSICdic As Dictionary(Of String, List(Of String))

    ''' <summary>
    ''' Holds the leading tokens of the three selections, such as "2,1,5", rebuilt on every
    ''' ComboBox2 change.
    ''' </summary>
    Public GmusicVal As String = String.Empty
    Private Sub MusicArrangement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
     
        gcMUSICdic = New Dictionary(Of String, List(Of String))
        gMUSICdic = New Dictionary(Of String, List(Of String))

        ComboBox1.Items.Clear()

        For Each dt As DeviceObjectType In basicClass.DeviceClass
            If dt.Name.Equals("MUSIC") Then
                For Each dvMth As DeviceChildNodeMethod In dt.Methods
                    ' The count check guarantees that Params(0) to Params(2) exist, and IndexOf =
                    ' 0 means the name begins with the marker text.
                    If dvMth.Params.Count >= 3 And dvMth.Name.IndexOf("播放") = 0 Then
                        ComboBox1.Items.Add(dvMth.Params(1).DataRange)

                        Dim gcMUSIClist As New List(Of String)
                        gcMUSIClist.AddRange(dvMth.Params(0).DataRange.Split(","))
                        ' Dictionary.Add throws on a duplicate key, so two qualifying methods with
                        ' the same parameter 1 DataRange would stop the load.
                        gcMUSICdic.Add(dvMth.Params(1).DataRange, gcMUSIClist)
                        Dim gMUSIClist As New List(Of String)
                        ' A DataType other than "List" or "Integer" leaves the list empty, which
                        ' ComboBox2's handler allows for.
                        Select Case dvMth.Params(2).DataType
                            Case "List"
                                gMUSIClist.AddRange(dvMth.Params(2).DataRange.Split(","))
                            Case "Integer"
                                Dim v1 = -1
                                Dim v2 = -1
                                Dim ming() = dvMth.Params(2).DataRange.Split(",")
                                If Not Integer.TryParse(ming(0), v1) Then v1 = -1
                                If ming.Length < 2 OrElse Not Integer.TryParse(ming(1), v2) Then v2 = -1
                                ' A range "1,5" yields items 1 through 5, and "5" alone yields the
                                ' single item 1. If the first bound exceeds the second, the loop
                                ' adds nothing.
                                If v1 = -1 Or v2 = -1 Then
                                    gMUSIClist.Add(1)
                                Else
                                    For f As Integer = v1 To v2
                                        gMUSIClist.Add(f)
                                    Next
                                End If

                        End Select
                        gMUSICdic.Add(dvMth.Params(1).DataRange, gMUSIClist)
                    End If
                Next
            End If
        Next
        ' This raises the selection chain: ComboBox3 is filled and selected, then ComboBox2, then
        ' the text is composed. It fails if no qualifying method exists.
        ComboBox1.SelectedIndex = 0
        ' This runs last so that the lists it searches already exist.
        LoadInputText(G_input)
    End Sub

    Public G_input As String

    ''' <summary>
    ''' Selects each combo item whose first space-separated token equals the matching input part.
    ''' The order matters because selecting in ComboBox1 refills ComboBox3, and selecting in
    ''' ComboBox3 refills ComboBox2. For example, "2,1,5" picks items beginning "2", "1" and "5". A
    ''' part with no match leaves the default selection.
    ''' </summary>
    Private Sub LoadInputText(inputstr As String)
        If String.IsNullOrEmpty(inputstr) Then Exit Sub
        Dim args() As String = inputstr.Split(",")
        If args.Length > 0 Then
            For t As Integer = 0 To ComboBox1.Items.Count - 1
                If ComboBox1.Items(t).ToString.Trim.Split(" ")(0) = args(0).Trim Then
                    ComboBox1.SelectedIndex = t
                    Exit For
                End If
            Next
        End If
        If args.Length > 1 Then
            For t As Integer = 0 To ComboBox3.Items.Count - 1
                If ComboBox3.Items(t).ToString.Trim.Split(" ")(0) = args(1).Trim Then
                    ComboBox3.SelectedIndex = t
                    Exit For
                End If
            Next
        End If
        If args.Length > 2 Then
            For t As Integer = 0 To ComboBox2.Items.Count - 1
                If ComboBox2.Items(t).ToString.Trim.Split(" ")(0) = args(2).Trim Then
                    ComboBox2.SelectedIndex = t
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Empty input counts as valid. Otherwise there must be exactly three integers. Each part is
    ''' compared as val.ToString, so "01" matches a token "1". The first method whose parameter 1
    ''' token matches decides the result, and later methods are not checked.
    ''' </summary>
    Public Shared Function CheckDataIsOk(datastr As String, gbasicClass As DeviceObjectClasses) As Boolean
        If String.IsNullOrEmpty(datastr) Then Return True

        Dim args() As String = datastr.Split(",")
        If Not args.Length = 3 Then Return False


        Dim val(2) As Integer
        ' Using And instead of AndAlso runs all three TryParse calls, so val is filled before any
        ' is rejected.
        If Not (Integer.TryParse(args(0), val(0)) And Integer.TryParse(args(1), val(1)) And Integer.TryParse(args(2), val(2))) Then
            Return False
        End If
        For Each dt As DeviceObjectType In gbasicClass.DeviceClass
            If dt.Name.Equals("MUSIC") Then
                For Each dvMth As DeviceChildNodeMethod In dt.Methods
                    If dvMth.Params.Count >= 3 And dvMth.Name.IndexOf("播放") = 0 Then
                        If dvMth.Params(1).DataRange.Trim.Split(" ")(0) = val(0).ToString Then
                            For Each t As String In dvMth.Params(0).DataRange.Split(",")
                                If t.Trim.Split(" ")(0) = val(1).ToString Then
                                    Select Case dvMth.Params(2).DataType
                                        Case "List"
                                            For Each m As String In dvMth.Params(2).DataRange.Split(",")
                                                If m.Trim.Split(" ")(0) = val(2).ToString Then
                                                    Return True
                                                End If
                                            Next
                                            Return False
                                        Case "Integer"
                                            Dim v1 = -1
                                            Dim v2 = -1
                                            Dim ming() = dvMth.Params(2).DataRange.Split(",")
                                            If Not Integer.TryParse(ming(0), v1) Or Not Integer.TryParse(ming(1), v2) Then Return False
                                            ' Both bounds are inclusive, so with a range "1,10"
                                            ' the value 10 passes.
                                            If v1 <= val(2) And val(2) <= v2 Then
                                                Return True
                                            End If
                                            Return False
                                    End Select

                                End If
                            Next
                            ' No parameter 0 token matched, or the DataType was neither "List" nor
                            ' "Integer".
                            Return False
                        End If
                    End If

                Next
            End If
        Next
        Return False
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The caller is expected to read GmusicVal after an OK result.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComboBox3.Items.Clear()
        ' ComboBox1.Text is the selected item, which is always a dictionary key. Split returns at
        ' least one element, so index 0 exists.
        ComboBox3.Items.AddRange(gcMUSICdic.Item(ComboBox1.Text).ToArray)
        ComboBox3.SelectedIndex = 0
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        ComboBox2.Items.Clear()
        ' This is keyed by ComboBox1, not ComboBox3, so the ComboBox2 choices depend only on the
        ' ComboBox1 selection.
        ComboBox2.Items.AddRange(gMUSICdic.Item(ComboBox1.Text).ToArray)
        ' The list is empty when parameter 2's DataType is neither "List" nor "Integer".
        If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' For each combo, the first space-separated token goes into val and the second into name,
        ' or the same token into both when there is no space. For example, "2 Song", "1 Zone" and
        ' "5" give name "Song,Zone,5" and val "2,1,5". Only the second token is kept, so "2 My
        ' Song" contributes "My".
        Dim arrarge As String() = ComboBox1.Text.Split(" ")
        Dim val As String = String.Empty
        Dim name As String = String.Empty
        If arrarge.Length > 1 Then
            val = String.Format("{0}{1},", val, arrarge(0).Trim)
            name = String.Format("{0}{1},", name, arrarge(1).Trim)
        Else
            val = String.Format("{0}{1},", val, arrarge(0).Trim)
            name = String.Format("{0}{1},", name, arrarge(0).Trim)

        End If
        arrarge = ComboBox3.Text.Split(" ")
        If arrarge.Length > 1 Then
            val = String.Format("{0}{1},", val, arrarge(0).Trim)
            name = String.Format("{0}{1},", name, arrarge(1).Trim)
        Else
            val = String.Format("{0}{1},", val, arrarge(0).Trim)
            name = String.Format("{0}{1},", name, arrarge(0).Trim)

        End If
        arrarge = ComboBox2.Text.Split(" ")
        If arrarge.Length > 1 Then
            val = String.Format("{0}{1}", val, arrarge(0).Trim)
            name = String.Format("{0}{1}", name, arrarge(1).Trim)
        Else
            val = String.Format("{0}{1}", val, arrarge(0).Trim)
            name = String.Format("{0}{1}", name, arrarge(0).Trim)
        End If
        TextBox1.Text = String.Format("{0}{1}({2})", name, vbCrLf, val)
        GmusicVal = val
    End Sub
End Class
