' Declares a data-access class that has no members of its own.
Imports System.Data.SqlClient
Imports BusinessLogicLayer

Public Class SourceofEnquiryDL

End Class
