' Declares the frmQuantLinks form class with no members of its own.
Imports System.Drawing.Drawing2D

Public Class frmQuantLinks


End Class
