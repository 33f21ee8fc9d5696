' Declares an empty Web API controller for guests, with no members.
Imports System.Web.Http
Public Class Huespedes
    Inherits ApiController


End Class
