' What the Silverlight build generates from MainPage.xaml, written as code because no XAML compiler
' runs here: the named elements the code-behind uses, in the page's layout root, and their handlers.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Map

Namespace WeatherMonitor
    Partial Public Class MainPage
        Friend WithEvents RadMap1 As RadMap
        Friend WithEvents searchCombo As RadComboBox
        Friend WithEvents gridIcon As ToggleButton
        Friend WithEvents infoIcon As ToggleButton
        Friend WithEvents facebookButton As Button
        Friend WithEvents twitterButton As Button
        Friend WithEvents trialButton As RadButton

        Public Sub InitializeComponent()
            Me.RadMap1 = New RadMap() With {.Name = "RadMap1"}
            Me.RadMap1.Items.Add(New DynamicLayer())
            Me.searchCombo = New RadComboBox() With {.Name = "searchCombo"}
            Me.gridIcon = New ToggleButton() With {.Name = "gridIcon"}
            Me.infoIcon = New ToggleButton() With {.Name = "infoIcon"}
            Me.facebookButton = New Button() With {.Name = "facebookButton"}
            Me.twitterButton = New Button() With {.Name = "twitterButton"}
            Me.trialButton = New RadButton() With {.Name = "trialButton"}

            Dim layoutRoot As New Grid()
            For Each element As FrameworkElement In {RadMap1, searchCombo, gridIcon, infoIcon, facebookButton, twitterButton, trialButton}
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
