' What the Silverlight build generates from MainPage.xaml, written as code because no XAML compiler
' runs here: the named elements the code-behind uses, in the page's layout root, and their handlers.
Namespace WeatherMonitor
    Partial Public Class MainPage
        Friend WithEvents RadMap1 As Telerik.Windows.Controls.RadMap
        Friend WithEvents searchCombo As Telerik.Windows.Controls.RadComboBox
        Friend WithEvents gridIcon As System.Windows.Controls.Primitives.ToggleButton
        Friend WithEvents infoIcon As System.Windows.Controls.Primitives.ToggleButton
        Friend WithEvents facebookButton As System.Windows.Controls.Button
        Friend WithEvents twitterButton As System.Windows.Controls.Button
        Friend WithEvents trialButton As Telerik.Windows.Controls.RadButton

        Public Sub InitializeComponent()
            Me.RadMap1 = New Telerik.Windows.Controls.RadMap() With {.Name = "RadMap1"}
            Me.RadMap1.Items.Add(New Telerik.Windows.Controls.Map.DynamicLayer())
            Me.searchCombo = New Telerik.Windows.Controls.RadComboBox() With {.Name = "searchCombo"}
            Me.gridIcon = New System.Windows.Controls.Primitives.ToggleButton() With {.Name = "gridIcon"}
            Me.infoIcon = New System.Windows.Controls.Primitives.ToggleButton() With {.Name = "infoIcon"}
            Me.facebookButton = New System.Windows.Controls.Button() With {.Name = "facebookButton"}
            Me.twitterButton = New System.Windows.Controls.Button() With {.Name = "twitterButton"}
            Me.trialButton = New Telerik.Windows.Controls.RadButton() With {.Name = "trialButton"}

            Dim layoutRoot As New System.Windows.Controls.Grid()
            For Each element As System.Windows.FrameworkElement In {RadMap1, searchCombo, gridIcon, infoIcon, facebookButton, twitterButton, trialButton}
                layoutRoot.Children.Add(element)
            Next
            Me.Content = layoutRoot

            AddHandler Me.searchCombo.SelectionChanged, AddressOf Me.searchCombo_SelectionChanged
            AddHandler Me.searchCombo.LostFocus, AddressOf Me.searchCombo_LostFocus
            AddHandler Me.gridIcon.Checked, AddressOf Me.gridIcon_Checked
            AddHandler Me.infoIcon.Checked, AddressOf Me.infoIcon_Checked
            AddHandler Me.facebookButton.Click, AddressOf Me.OnFacebookButtonClick
            AddHandler Me.twitterButton.Click, AddressOf Me.OnTwitterButtonClick
            AddHandler Me.trialButton.Click, AddressOf Me.RadButton_Click
        End Sub
    End Class
End Namespace
