' Declares the fields of a designer-generated Windows Forms window: five untyped references to
' external modules, and the controls that make up its tabbed interface. Most tabs pair a request
' input (a text box or rich text box) with an action button and a rich text box for the response.
' The tabs cover consultation, archived prescription retrieval and comments, and medication scheme
' entries and timestamps. Because the controls are declared WithEvents, methods with Handles
' clauses can bind to their events directly.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ExecutorTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These fields are declared As Object, so any member access through them is late-bound and
    ''' resolved only at run time. Each stays Nothing until it is assigned.
    ''' </summary>
    Dim moduleRecipeInstance As Object
    Dim modulePCDHInstance As Object
    Dim moduleTIPSystemInstance As Object
    Dim moduleMyCareNetInstance As Object
    Dim moduleRequestorInstance As Object

    ''' <summary>
    ''' Designer container for non-control components; it is kept separate from the Controls
    ''' collection.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' These three radio buttons offer Yes, No and Unknown for the same setting. Which one is
    ''' checked is read from their individual Checked properties.
    ''' </summary>
    Friend WithEvents rbtGetDataTypesTherapeuticalRelationShipUnknown As System.Windows.Forms.RadioButton
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents rbtGetDataTypesTherapeuticalRelationShipNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbtGetDataTypesTherapeuticalRelationShipYes As System.Windows.Forms.RadioButton
    Friend WithEvents btnMandatePersonal As System.Windows.Forms.Button
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl6 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents txtConsultPatientId As System.Windows.Forms.TextBox
    Friend WithEvents txtConsultResponse As System.Windows.Forms.RichTextBox
    Friend WithEvents txtConsultRequest As System.Windows.Forms.RichTextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents btnConsult As System.Windows.Forms.Button
    Friend WithEvents Label70 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckBoxes are independent of each other, so any combination of these version flags can be
    ''' checked at once.
    ''' </summary>
    Friend WithEvents version2 As System.Windows.Forms.CheckBox
    Friend WithEvents ExecutorV3 As System.Windows.Forms.CheckBox
    Friend WithEvents ExecutorV3_1 As System.Windows.Forms.CheckBox
    Friend WithEvents ExecutorV3_2 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage21 As System.Windows.Forms.TabPage
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents txtGetArchivePrescriptionRid As System.Windows.Forms.TextBox
    Friend WithEvents btnArchivePrescriptionMessages As System.Windows.Forms.Button
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents txtGetArchivePrescriptionResponse As System.Windows.Forms.RichTextBox
    Friend WithEvents TabPage22 As System.Windows.Forms.TabPage
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents txtArchivePrescriptionCommentComments As System.Windows.Forms.RichTextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents txtArchivePrescriptionCommentRid As System.Windows.Forms.TextBox
    Friend WithEvents btnArchivePrescriptionCommentMessages As System.Windows.Forms.Button
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents txtAddArchivePrescriptionCommentResponse As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' These declarations omit the System prefix but name the same Windows Forms types as the fully
    ''' qualified fields above.
    ''' </summary>
    Friend WithEvents TabPage23 As Windows.Forms.TabPage
    Friend WithEvents tabGetMedicationSchemeTimestamps As Windows.Forms.TabPage
    Friend WithEvents tabGetMedicationSchemeEntries As Windows.Forms.TabPage
    Friend WithEvents Label75 As Windows.Forms.Label
    ''' <summary>
    ''' Each medication scheme tab follows the same request box, button and response box layout.
    ''' </summary>
    Friend WithEvents txtStoreDataEntriesRequest As Windows.Forms.RichTextBox
    Friend WithEvents btnRegisterMedicationSchemeEntries As Windows.Forms.Button
    Friend WithEvents Label73 As Windows.Forms.Label
    Friend WithEvents txtStoreDataEntriesResponse As Windows.Forms.RichTextBox
    Friend WithEvents labelRetrieveTimestampsRequest As Windows.Forms.Label
    Friend WithEvents txtRetrieveTimestampsRequest As Windows.Forms.RichTextBox
    Friend WithEvents btnGetMedicationSchemeTimestamps As Windows.Forms.Button
    Friend WithEvents labelRetrieveTimestampsResponse As Windows.Forms.Label
    Friend WithEvents txtRetrieveTimestampsResponse As Windows.Forms.RichTextBox
    Friend WithEvents labelFetchDataEntriesRequest As Windows.Forms.Label
    Friend WithEvents txtFetchDataEntriesRequest As Windows.Forms.RichTextBox
    Friend WithEvents btnGetMedicationSchemeEntries As Windows.Forms.Button
    Friend WithEvents labelFetchDataEntriesResponse As Windows.Forms.Label
    Friend WithEvents txtFetchDataEntriesResponse As Windows.Forms.RichTextBox
End Class
