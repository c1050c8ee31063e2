Option Strict On
Option Explicit On
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Win32

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#Region "DesignerDimDeclarations"
#End Region
#End Region


End Class
