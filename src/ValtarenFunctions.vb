' Builds paths for machine-wide, local per-user and roaming per-user application data, each ending
' in a company and product subfolder taken from the assembly information.
Imports System.IO

Friend Module ValtarenFunctions

    Public Const CompanyName As String = "Valtaren"
    Public Const CompanyWebsite As String = "http://www.valtaren.com"
    Public Const SupportEmail As String = "support@valtaren.com"

    Private Function ProductSubfolderName() As String
        ' The backslash nests two folder levels, so company A and product B give A\B.
        Return String.Format("{0}\{1}", My.Application.Info.CompanyName, My.Application.Info.ProductName)
    End Function

    Public Function CommonApplicationDataPath() As String
        ' Only the path is built; the folder is not created here.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ProductSubfolderName)
    End Function

    Public Function LocalUserApplicationDataPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), ProductSubfolderName)
    End Function

    Public Function RoamingUserApplicationDataPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ProductSubfolderName)
    End Function

End Module
