Namespace Cylaza.Mediware.CAS.Core

    Public Class SettingsBLL

        ''' <summary>
        ''' Returns the screen and field pairs marked mandatory for the module, or an empty table
        ''' when there are none. Deleting the BB_Rack row is what lets the rack stay blank.
        ''' </summary>
        Public Function GetMandatoryFieldsForModule(moduleName As String) As DataTable
            Return Table("SELECT screen AS ""MDC_SCREEN"", field AS ""MDC_FIELD"" FROM mandatory_field WHERE module = @module",
                         Param("module", moduleName))
        End Function

    End Class

End Namespace
