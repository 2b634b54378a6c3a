Namespace Passwordstate

    ''' <summary>
    ''' Holds markup helpers shared by the setup pages.
    ''' </summary>
    Public Module Common

        ''' <summary>Styling of the wizard's page layout that is not in the .css files yet.</summary>
        Public Function ReturnCSSStyling() As String
            ' Returns a complete style element for inline use. Its selectors match the helpBody
            ' body class and the three container divs that the database settings page writes.
            Return "<style type=""text/css"">" + System.Environment.NewLine +
                "    body.helpBody { margin: 0; font-family: Segoe UI, Arial, sans-serif; font-size: 13px; color: #494949; background-color: #ffffff; }" + System.Environment.NewLine +
                "    .outerPageContainer { position: absolute; top: 0; bottom: 0; left: 0; right: 0; }" + System.Environment.NewLine +
                "    .innerPageContainer { margin: 0 auto; }" + System.Environment.NewLine +
                "    .paddingContainer { padding: 15px 20px; }" + System.Environment.NewLine +
                "</style>"
        End Function

    End Module

End Namespace
