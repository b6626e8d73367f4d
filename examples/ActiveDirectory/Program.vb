' Example of the libraries' domain calls: checks the domains named on the command line with
' CLS_ActiveDirectory.CheckDomainAvailability, lets the user choose among them with xPWP100010 and
' lists with GetUsersFromDomains the users of the chosen ones. README: "Active Directory example".
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.ABCP.Forms

Module Program

    <STAThread>
    Sub Main(args As String())
        Dim domains = CLS_ActiveDirectory.CheckDomainAvailability(args.ToList())
        For Each d In domains
            Console.WriteLine("{0}: {1} {2}", d.domainName, If(d.available, "disponible", "no disponible"), d.errorMessage)
        Next
        Using chooser As New xPWP100010(domains)
            If chooser.ShowDialog() <> DialogResult.OK Then Return
            For Each user In CLS_ActiveDirectory.GetUsersFromDomains(chooser.listOfSelectedDomains)
                Console.WriteLine("{0}  {1}  {2}", user.SamAccountName, user.DisplayName, user.UserPrincipalName)
            Next
        End Using
    End Sub

End Module
