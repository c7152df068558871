' Gives the MDI parent form a sub-window panel field whose events its methods can handle; Option
' Strict Off permits late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports jp.co.welbetor.[is].LL50A.PID

Imports jp.co.welbetor.[is].LL50A.UTY
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.Security.Cryptography


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

#Region "ウィンドウ"
    ''' <summary>
    ''' WithEvents lets methods bind to this panel's events through Handles clauses; holds Nothing
    ''' until assigned.
    ''' </summary>
    Private WithEvents SubWindowPanel1 As SubWindowPanel
#End Region

End Class
