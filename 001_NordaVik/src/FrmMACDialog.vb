' Collects a MAC address typed by the user, checks it, and hands back its last four bytes. OK
' strips separators, requires twelve hex digits and parses each pair before returning OK and
' setting the owner's _IsOK. Cancel clears that flag. GetMACAddress re-parses the same text after
' the dialog closes, so it relies on OK having checked it.
Option Compare Text

Public Class FrmMACDialog
    Public FCsConfig As FrmCSeriesConfig
    Sub New(pathme As FrmCSeriesConfig)
        InitializeComponent()
        FCsConfig = pathme
    End Sub

    Private Sub FrmMACDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label49.Text = LanguageData.StringList(50)
    End Sub
    Private Sub FrmMACDialog_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        TextBox5.Text = Nothing
        TextBox5.Focus()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim tmpData As String = TextBox5.Text
        ' A String compared to Nothing with = is also true when empty, so a blank box shows the
        ' message.
        If tmpData = Nothing Then
            MsgBox(String.Format("{0}！", LanguageData.StringList(200)))
            Exit Sub
        End If
        ' Separators go before the length check, so "00-1A-2B-3C-4D-5E" becomes twelve characters
        ' and passes.
        tmpData = tmpData.Replace(" ", "").Replace("-", "").Replace("_", "").Replace("   ", "")
        If tmpData.Length <> 12 Then
            MsgBox("MAC数据长度不匹配！")
            Exit Sub
        End If

        Dim HMACStr As String
        ' CByte on "&H" plus a pair throws for non-hex digits such as "G1", which rejects the
        ' whole input.
        For i As Integer = 0 To tmpData.Length - 1 Step 2
            Try
                HMACStr = String.Format("&H{0}", tmpData.Substring(i, 2))
                Dim bttt As Byte = CByte(HMACStr)
            Catch ex As Exception
                MsgBox("MAC数据不合法！")
                Exit Sub
            End Try
        Next
        DialogResult = DialogResult.OK
        ' The owning config form reads this flag to learn that OK was chosen.
        FCsConfig._IsOK = True
        Me.Close()
    End Sub

    Sub ShowMyDialog()
        Me.ShowDialog()
    End Sub
    Public Function GetMACAddress() As Byte()

        Dim tmpData As String = TextBox5.Text
        tmpData = tmpData.Replace(" ", "").Replace("-", "").Replace("_", "").Replace("   ", "")

        Dim ByteBank As Byte() = GetStringToDataByte(tmpData)
        ' Upper bound 3, so four bytes.
        Dim MACArray(3) As Byte

        ' Takes the last four parsed bytes: "001A2B3C4D5E" yields 2B 3C 4D 5E.
        Array.Copy(ByteBank, ByteBank.Length - 4, MACArray, 0, MACArray.Length)


        Return MACArray
    End Function

    Public Function GetStringToDataByte(ByVal data As String) As Byte()
        Dim ByteBank As New List(Of Byte)
        Dim HMACStr As String
        ' Expects an even number of hex digits, and an odd count makes the final Substring call
        ' throw.
        For i As Integer = 0 To data.Length - 1 Step 2
            HMACStr = String.Format("&H{0}", data.Substring(i, 2))
            Dim bttt As Byte = CByte(HMACStr)
            ByteBank.Add(bttt)
        Next
        Console.WriteLine(String.Format("取位： {0}", ByteToString(ByteBank.ToArray())))

        Return ByteBank.ToArray
    End Function

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        FCsConfig._IsOK = False
        Me.Close()
    End Sub
End Class
