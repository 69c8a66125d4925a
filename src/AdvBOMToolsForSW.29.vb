Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Imports SolidWorks.Interop.swdocumentmgr
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office
Imports System.Data.SQLite
Imports System.Management
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop
Imports System.Data.OleDb

Partial Public Class AdvBOMToolsForSW
    Inherits System.Windows.Forms.Form

End Class
