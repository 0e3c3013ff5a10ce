''' <summary>
''' Shows a report string in a read-out form: callers set ReportList and SetText before the form
''' loads, and the Load handler copies them into the text box and the window title.
''' </summary>
Public Class frmReport

    Private Report As String
    Private endScroll As Boolean = True
    Private formText As String = "Report"

    ''' <summary>
    ''' Read only in the Load handler, so setting it after the form has loaded leaves the text box
    ''' unchanged.
    ''' </summary>
    Public Property ReportList() As String

        Get
            Return Report
        End Get
        Set(ByVal value As String)
            Report = value
        End Set

    End Property

    Public Property SetText() As String

        Get
            Return formText
        End Get
        Set(ByVal value As String)
            formText = value
        End Set

    End Property

    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtReport.Text = Report

        'Move the scroll bar to the top of the document.
        txtReport.SelectionStart = 0
        txtReport.SelectionLength = 0

        'Set the window title.
        Me.Text = formText
    End Sub

End Class
