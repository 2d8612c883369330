Public Class AppConstants
    'REMOTEOBJECTS which will be the URL used by TradE-Office will be
    'set at the client side program such as win or web; this gives
    'flexibility to user to make changes and change the REMOTEOBJECTS
    'URL without compiling the app
    Public Shared REMOTEOBJECTS As String = "http://appserver.example:80/Northwind/"
End Class
