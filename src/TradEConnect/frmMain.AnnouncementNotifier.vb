Option Strict Off
Option Explicit On

Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports QuareVel.InPayment
Imports System.Data.SqlClient
Imports QuareVel.UC.DateTextBox
Imports QuareVel.InPaymentUpdate
Imports QuareVel.InNonPayment
Imports QuareVel.InNonPaymentUpdate
Imports QuareVel.TranshipmentMovement
Imports QuareVel.TranshipmentMovementUpdate
Imports QuareVel.Outward
Imports QuareVel.OutwardUpdate
Imports QuareVel.Cancel
Imports QuareVel.Refund
Imports QuareVel.CertificateOfOrigin
Imports TradEConnect.Serializer
Imports System.Deployment.Application
Imports System.Security
Imports System.Security.Cryptography
Imports TradEConnect.Prompt
Imports QuareVel.CCP
Imports System.Drawing.Printing
Imports QuareVel.Shortcut
Imports LiveUpdate
Imports QuavoVex
Imports CCN.Service
Imports System.Data.SQLite

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
    '???!!!!__________________ UI _____________________!!!!???

    '-----------------------------------------------------------

    Friend WithEvents AnnouncementNotifier As TaskBarNotifier

End Class
