' Base for user controls, giving each derived control its own Common instance through WebHelpers.
Imports Microsoft.VisualBasic
Imports System.Web.UI

Namespace SolleVel.BaseClasses
    Public Class UserControl
        Inherits System.Web.UI.UserControl
        Protected WebHelpers As New Common

    End Class
End Namespace
