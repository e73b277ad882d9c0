' Declares the designer part of the core form and its public fields, which start as Nothing and
' can be read or replaced from outside the form.
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class core
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These XDocument fields stay Nothing until something assigns them, so check for Nothing
    ''' before querying them.
    ''' </summary>
    Public api_myGames As XDocument
    Public api_gamestasks As XDocument
    Public api_auth As XDocument



    Public lastanswered_ID As String


    ''' <summary>
    ''' Neither object is created in this part of the class.
    ''' </summary>
    Public _CLIENT As Class_client
    Public _SERVER As Class_Server

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
