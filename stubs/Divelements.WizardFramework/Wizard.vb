' Working replacement (own code) of a commercial wizard control that no registry serves: a
' banner with the selected page's Text and Description, the pages, and Back, Next, Finish and
' Cancel buttons that move along PreviousPage/NextPage.
Imports System.ComponentModel

Namespace Divelements.WizardFramework

    Public MustInherit Class WizardPageBase
        Inherits Panel

        Private mAllowMoveNext As Boolean = True
        Private mAllowMovePrevious As Boolean = True

        Public Property NextPage As WizardPageBase
        Public Property PreviousPage As WizardPageBase

        Public Event BeforeDisplay As EventHandler
        Public Event AfterDisplay As EventHandler
        Public Event BeforeMoveBack As CancelEventHandler

        Public Property AllowMoveNext As Boolean
            Get
                Return mAllowMoveNext
            End Get
            Set(ByVal value As Boolean)
                mAllowMoveNext = value
                OwnerWizard()?.UpdateButtons()
            End Set
        End Property

        Public Property AllowMovePrevious As Boolean
            Get
                Return mAllowMovePrevious
            End Get
            Set(ByVal value As Boolean)
                mAllowMovePrevious = value
                OwnerWizard()?.UpdateButtons()
            End Set
        End Property

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                OwnerWizard()?.UpdateBanner()
            End Set
        End Property

        Friend Function OwnerWizard() As Wizard
            Return TryCast(Parent, Wizard)
        End Function

        Friend Sub RaiseBeforeDisplay()
            RaiseEvent BeforeDisplay(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseAfterDisplay()
            RaiseEvent AfterDisplay(Me, EventArgs.Empty)
        End Sub

        Friend Function RaiseBeforeMoveBack() As Boolean
            Dim e As New CancelEventArgs
            RaiseEvent BeforeMoveBack(Me, e)
            Return Not e.Cancel
        End Function
    End Class

    Public Class WizardPage
        Inherits WizardPageBase

        Private mDescription As String = ""

        Public Property Description As String
            Get
                Return mDescription
            End Get
            Set(ByVal value As String)
                mDescription = value
                OwnerWizard()?.UpdateBanner()
            End Set
        End Property
    End Class

    ''' <summary>A page that shows a text: IntroductionText on the first page, FinishText on the last.</summary>
    Public MustInherit Class TextPage
        Inherits WizardPageBase

        Protected ReadOnly TextLabel As New Label With {.Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(TextLabel)
        End Sub
    End Class

    Public Class IntroductionPage
        Inherits TextPage

        Public Property IntroductionText As String
            Get
                Return TextLabel.Text
            End Get
            Set(ByVal value As String)
                TextLabel.Text = value
            End Set
        End Property
    End Class

    ''' <summary>The last page: Next becomes Finish there.</summary>
    Public Class FinishPage
        Inherits TextPage

        Public Property FinishText As String
            Get
                Return TextLabel.Text
            End Get
            Set(ByVal value As String)
                TextLabel.Text = value
            End Set
        End Property
    End Class

    Public Class Wizard
        Inherits UserControl

        Private mSelectedPage As WizardPageBase
        Private ReadOnly mBanner As New Panel With {.Dock = DockStyle.Top, .Height = 60, .BackColor = Color.White}
        Private ReadOnly mTitle As New Label With {.Location = New Point(10, 8), .AutoSize = True, .Font = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold)}
        Private ReadOnly mDescription As New Label With {.Location = New Point(24, 30), .AutoSize = True}
        Private ReadOnly mBannerImage As New PictureBox With {.Dock = DockStyle.Right, .Width = 60}
        Private ReadOnly mButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
        Private ReadOnly mBack As New Button With {.Text = "< Back", .Location = New Point(250, 10)}
        Private ReadOnly mNext As New Button With {.Text = "Next >", .Location = New Point(330, 10)}
        Private ReadOnly mCancel As New Button With {.Text = "Cancel", .Location = New Point(430, 10)}

        Public Event Finish As EventHandler
        Public Event Cancel As EventHandler

        Public Sub New()
            Dock = DockStyle.Fill
            mBanner.Controls.AddRange(New Control() {mTitle, mDescription, mBannerImage})
            mButtons.Controls.AddRange(New Control() {mBack, mNext, mCancel})
            Controls.Add(mBanner)
            Controls.Add(mButtons)
            AddHandler mBack.Click, AddressOf Back_Click
            AddHandler mNext.Click, AddressOf Next_Click
            AddHandler mCancel.Click, Sub() RaiseEvent Cancel(Me, EventArgs.Empty)
        End Sub

        Public Property BannerImage As Image
            Get
                Return mBannerImage.Image
            End Get
            Set(ByVal value As Image)
                mBannerImage.Image = value
            End Set
        End Property

        Public Property CancelText As String
            Get
                Return mCancel.Text
            End Get
            Set(ByVal value As String)
                mCancel.Text = value
            End Set
        End Property

        ''' <summary>Shows a page without raising the page events (those come from the buttons).</summary>
        Public Property SelectedPage As WizardPageBase
            Get
                Return mSelectedPage
            End Get
            Set(ByVal value As WizardPageBase)
                mSelectedPage = value
                For Each page In Controls.OfType(Of WizardPageBase)()
                    page.Visible = page Is value
                Next
                UpdateBanner()
                UpdateButtons()
            End Set
        End Property

        Friend Sub UpdateBanner()
            mTitle.Text = If(mSelectedPage Is Nothing, "", mSelectedPage.Text)
            mDescription.Text = If(TypeOf mSelectedPage Is WizardPage, CType(mSelectedPage, WizardPage).Description, "")
        End Sub

        Friend Sub UpdateButtons()
            If mSelectedPage Is Nothing Then Return
            Dim last = TypeOf mSelectedPage Is FinishPage
            mBack.Enabled = mSelectedPage.AllowMovePrevious AndAlso mSelectedPage.PreviousPage IsNot Nothing
            mNext.Text = If(last, "Finish", "Next >")
            mNext.Enabled = last OrElse (mSelectedPage.AllowMoveNext AndAlso mSelectedPage.NextPage IsNot Nothing)
        End Sub

        Private Sub MoveTo(ByVal page As WizardPageBase)
            page.RaiseBeforeDisplay()
            SelectedPage = page
            page.RaiseAfterDisplay()
        End Sub

        Private Sub Back_Click(ByVal sender As Object, ByVal e As EventArgs)
            If Not mBack.Enabled Then Return
            If mSelectedPage.RaiseBeforeMoveBack() Then MoveTo(mSelectedPage.PreviousPage)
        End Sub

        Private Sub Next_Click(ByVal sender As Object, ByVal e As EventArgs)
            If Not mNext.Enabled Then Return
            If TypeOf mSelectedPage Is FinishPage Then
                RaiseEvent Finish(Me, EventArgs.Empty)
            Else
                MoveTo(mSelectedPage.NextPage)
            End If
        End Sub
    End Class

End Namespace
