' Holds the form's state fields, such as lights data, zoom, point and selection lists, and a
' modification flag; the constructor builds the designer controls, and disposal releases the
' designer's components before the base form.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private LightsData(0, 6) As Single
    Private Zoom As Single = -3
    Private VectorsList As New SortedList
    Private SelectionDragging As Boolean = False
    Private MyMousePoint As New List(Of PointF)
    Private PointSelectedList As New SortedList(Of Integer, PointF)
    Private PointsList As New List(Of PointF)
    Private Modification As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, and only if the designer
            ' created any.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
