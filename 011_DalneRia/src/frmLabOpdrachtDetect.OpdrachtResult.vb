' Adds to the form a nested value type that bundles twelve string fields into one record.
Partial Public Class frmLabOpdrachtDetect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In a Structure, Dim makes each field Public, and assignment copies all fields.
    ''' </summary>
    Public Structure OpdrachtResult
        Dim Result As String

        Dim Bestandsnaam As String

        Dim BestandsLocatie As String

        Dim Status As String

        Dim DatumOpdracht As String

        Dim IDOpdracht As String

        Dim Monsters As String

        Dim MonstersIndexen As String

        Dim Laboratorium As String

        Dim MeldingCommMap As String

        Dim CommunicatiemapLaboratorium As String

        Dim MonstersRuw As String

    End Structure
End Class
