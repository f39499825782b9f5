' Image cell for a DataGridView whose new-row placeholder is blank instead of the default image.
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class DatagridviewImageCellBlank
    Inherits DataGridViewImageCell

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal valueIsIcon As Boolean)
        MyBase.New(valueIsIcon)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Creates Blank Cell
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Returning Nothing leaves the new row's cell empty instead of showing the base
            ' class's missing-image picture.
            Return Nothing
        End Get
    End Property


#End Region

End Class
