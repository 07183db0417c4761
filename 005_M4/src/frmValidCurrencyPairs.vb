''' <summary>
''' Shows the user that the pair currency1+currency2 is not tradable and lists every entry of
''' Constants.WELVARIX_CURRENCIES in three label columns. It also offers, in a combo box, the
''' entries containing either currency. The caller passes both currencies to the constructor,
''' because Load reads them. After the form closes, the caller reads ValidCurrency, which holds the
''' combo text only if the button was pressed and otherwise stays Nothing.
''' </summary>
Public Class frmValidCurrencyPairs

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The ByRef arguments are only copied into the fields and never written back.
    ''' </summary>
    Public Sub New(ByRef currenyOne As String, ByRef currenyTwo As String)

        currency1 = currenyOne
        currency2 = currenyTwo

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim currency1 As String
    Dim currency2 As String

    Dim validCurrencyPair As String

    Public Property ValidCurrency() As String
        Get
            Return Me.validCurrencyPair
        End Get
        Set(ByVal value As String)
            validCurrencyPair = value
        End Set
    End Property

    Private Sub frmValidCurrencyPairs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCurrencyPair1.Text = String.Empty
        lblCurrencyPair2.Text = String.Empty
        lblCurrencyPair3.Text = String.Empty

        lblMessage.Text = currency1 + currency2 + " is not a valid pair to trade, this is a list of supported currency pairs. "
        Dim nextColumn As Integer = 0
        For i As Integer = 0 To Constants.WELVARIX_CURRENCIES.Length - 1

            ' Contains is a substring test, so an entry qualifies when either code appears
            ' anywhere in it. The "^" characters are removed only from the displayed text.
            If Constants.WELVARIX_CURRENCIES(i).Contains(currency1) Or Constants.WELVARIX_CURRENCIES(i).Contains(currency2) Then
                cmbValidCurrencies.Items.Add(Constants.WELVARIX_CURRENCIES(i).Replace("^", String.Empty))
            End If

            ' nextColumn advances by three, so entries are dealt in rows of three. With five
            ' entries, the row at i=0 shows entries 0, 1 and 2, and the row at i=3 shows entries 3
            ' and 4. Each appended line begins with CR LF, so every label starts with an empty
            ' line.
            If nextColumn = i Then
                lblCurrencyPair1.Text = lblCurrencyPair1.Text + Chr(13) + Chr(10) + Constants.WELVARIX_CURRENCIES(i).Replace("^", String.Empty)

                If i + 1 < Constants.WELVARIX_CURRENCIES.Length Then
                    lblCurrencyPair2.Text = lblCurrencyPair2.Text + Chr(13) + Chr(10) + Constants.WELVARIX_CURRENCIES(i + 1).Replace("^", String.Empty)
                End If

                ' This condition holds only when index i+2 exists. With five entries and i=3, 4 <
                ' 4 is false, so the third column is skipped.
                If i + 1 < Constants.WELVARIX_CURRENCIES.Length - 1 Then
                    lblCurrencyPair3.Text = lblCurrencyPair3.Text + Chr(13) + Chr(10) + Constants.WELVARIX_CURRENCIES(i + 2).Replace("^", String.Empty)
                End If

                nextColumn = i + 3

            End If
        Next i
        ' When no entry matches, the combo stays empty and the button stores an empty string.
        If cmbValidCurrencies.Items.Count > 0 Then
            cmbValidCurrencies.SelectedIndex = 0
        End If

    End Sub


    Private Sub btnUseCurrency_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseCurrency.Click
        validCurrencyPair = cmbValidCurrencies.Text
        Me.Close()
    End Sub
End Class
