Option Strict Off
Option Explicit On


Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid.Util
Imports CSVLibrary
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


End Class
