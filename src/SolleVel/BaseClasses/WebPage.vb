' Base for pages, giving each page object a fresh Common instance, created with it, as WebHelpers.
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI

Namespace SolleVel.BaseClasses
    Public Class WebPage
        Inherits System.Web.UI.Page
        Protected WebHelpers As New Common

    End Class
End Namespace
