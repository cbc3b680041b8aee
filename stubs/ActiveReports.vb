' Stand-in for DataDynamics.ActiveReports, the commercial report engine that RptSK2514_Out builds on.
' It is not served by any registry, so only the members the report touches are here, with plain
' behaviour: no layout file is read and nothing is rendered.
Imports System.Collections.Generic

Namespace DataDynamics.ActiveReports

    Public Class ActiveReport
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Private ReadOnly mSections As New Dictionary(Of String, Section)
        Private ReadOnly mFields As New FieldCollection

        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class

        ' The layout resource is named, but this stand-in has no designer layouts to read.
        Public Sub LoadLayout(ByVal type As Type, ByVal resourceName As String)
        End Sub

        Public ReadOnly Property Sections(ByVal name As String) As Section
            Get
                Dim s As Section = Nothing
                mSections.TryGetValue(name, s)
                Return s
            End Get
        End Property

        Public ReadOnly Property Fields() As FieldCollection
            Get
                Return mFields
            End Get
        End Property
    End Class

    Public Class Field
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mItems As New Dictionary(Of String, Field)

        Public Sub Add(ByVal name As String)
            mItems(name) = New Field
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return mItems(name)
            End Get
        End Property
    End Class

    Public Class Section
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public BackColor As System.Drawing.Color
        Public ReadOnly Controls As New List(Of ARControl)

        ' Bookmarks belong to a rendered report, which this stand-in does not make.
        Public Sub AddBookmark(ByVal text As String)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class ARControl
        Public Visible As Boolean = True
    End Class

    Public Class Label
        Inherits ARControl
        Public Text As String = ""
    End Class

    Public Class TextBox
        Inherits ARControl
        Public Text As String = ""
        Public Value As Object
    End Class

    Public Class Line
        Inherits ARControl
    End Class

End Namespace
