' Declares cOnline, an empty class, with System.Web imported.
Imports System.Web

Public Class cOnline


End Class
