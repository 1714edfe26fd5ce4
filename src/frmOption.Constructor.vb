' Builds the form's controls when it is constructed, and on disposal frees its component container
' before the base form cleans up.
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    'Public Properties
    Public ActiveBefore As Boolean = False
#Region "Constructors"
    Private m_SaveEnabledCalled As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Skipped when no components were created or when the call is not an explicit disposal.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
