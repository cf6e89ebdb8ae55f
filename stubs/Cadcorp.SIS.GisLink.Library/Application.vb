' Stand-in of the host GIS's GisLink library (not the real product): the application object, the
' ribbon, the click and trigger plumbing and the attribute that marks an add-in's entry class.
' Only what the add-in and the host program in stubs/SisHost call.
Namespace Cadcorp.SIS.GisLink.Library

    <AttributeUsage(AttributeTargets.Class)>
    Public Class GisLinkProgramAttribute
        Inherits Attribute

        Public ReadOnly Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Delegate Sub SisClickHandler(ByVal sender As Object, ByVal e As SisClickArgs)
    Public Delegate Sub SisTriggerHandler(ByVal sender As Object, ByVal args As SisTriggerArgs)

    Public Class SisClickArgs
        Inherits EventArgs

        Public ReadOnly Property MapModeller As MapModeller

        Public Sub New(ByVal modeller As MapModeller)
            MapModeller = modeller
        End Sub
    End Class

    Public Class SisTriggerArgs
        Inherits EventArgs

        Public ReadOnly Property Trigger As String

        Public Sub New(ByVal trigger As String)
            Me.Trigger = trigger
        End Sub
    End Class

    Public Class SisRibbonButton
        Public Property Text As String
        Public Property LargeImage As Boolean
        Public Property Icon As System.Drawing.Icon
        Public Property Help As String
        Public Property Description As String
        Public ReadOnly Property SubItems As New List(Of SisRibbonButton)
        Public ReadOnly Property Handler As SisClickHandler

        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub

        Public Sub New(ByVal text As String, ByVal handler As SisClickHandler)
            Me.Text = text
            Me.Handler = handler
        End Sub

        ''' <summary>What the host does when the button is clicked: calls its handler with a modeller.</summary>
        Public Sub Click(ByVal modeller As MapModeller)
            If Handler IsNot Nothing Then Handler.Invoke(Me, New SisClickArgs(modeller))
        End Sub
    End Class

    Public Class SisRibbonGroup
        Public Property Text As String
        Public ReadOnly Property Controls As New List(Of SisRibbonButton)
    End Class

    Public Class SisApplication
        Public ReadOnly Property RibbonGroup As New SisRibbonGroup
        ''' <summary>Every document open in the host; the first is the map the host opened.</summary>
        Public ReadOnly Property Documents As New List(Of SisDocument)
        ''' <summary>The host's major version (a setting of this stand-in).</summary>
        Public Property VersionMajor As Integer = 7
        Private ReadOnly mTriggers As New Dictionary(Of String, SisTriggerHandler)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal map As SisDocument)
            Documents.Add(map)
        End Sub

        Public Function TakeoverModeller() As MapModeller
            Return New MapModeller(Me, Documents(0))
        End Function

        Public Sub AddTrigger(ByVal name As String, ByVal handler As SisTriggerHandler)
            Dim existing As SisTriggerHandler = Nothing
            mTriggers.TryGetValue(name, existing)
            mTriggers(name) = CType([Delegate].Combine(existing, handler), SisTriggerHandler)
        End Sub

        Public Sub RemoveTrigger(ByVal name As String, ByVal handler As SisTriggerHandler)
            Dim existing As SisTriggerHandler = Nothing
            If mTriggers.TryGetValue(name, existing) Then
                mTriggers(name) = CType([Delegate].Remove(existing, handler), SisTriggerHandler)
            End If
        End Sub

        Friend Sub FireTrigger(ByVal name As String)
            Dim handler As SisTriggerHandler = Nothing
            If mTriggers.TryGetValue(name, handler) AndAlso handler IsNot Nothing Then
                handler(Me, New SisTriggerArgs(name))
            End If
        End Sub
    End Class

End Namespace
