Option Explicit On
Imports Microsoft.Win32
Imports System
Imports System.Data.SqlClient
Imports System.IO               'StreamWriter    StreamReader
Imports System.IO.File
Imports System.Math
Imports System.Security.Principal
Imports System.Security.Cryptography

Imports System.Drawing.Printing.PrinterSettings
Imports System.Drawing.Rectangle

Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl.UltraTabControl
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree.UltraTree
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
Imports Infragistics.Win.UltraWinSchedule.UltraCalendarView
Imports Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
Imports Infragistics.Win.CalcEngine

Imports Infragistics.Win.UltraWinToolTip

Imports Infragistics.Win.UltraWinSchedule.UltraCalendarLook
Imports Infragistics.Win.UltraWinSchedule
Imports C1.Win.C1TrueDBGrid
Imports System.Drawing.Drawing2D
Imports TXTextControl
Imports System.Drawing.Imaging

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

End Class
