' Missing pieces of more report forms: names that only these forms use and that exist nowhere in
' the repo, in the plainest form their callers imply. Texts that are not in the repo (report file
' names, report field and column names, captions, query labels) are empty, like the hidden strings.

Partial Public Class ReportForm
    ' Suffix of the error source names.
    Private Const VTC As String = ""
    ''' <summary>
    ''' As a Private Const of a partial class, it can be named bare from every part of ReportForm in
    ''' any file, and from nothing outside it. Each use is replaced by the value at compile time, so
    ''' a change here reaches every use at the next build.
    ''' </summary>
    Private Const FilenameReportDailyLivestockConsumption As String = ""

    ''' <summary>
    ''' A private nested class that serves only as a name scope: its Public Const is read as
    ''' AnimalM.LivestockDailyConsumption anywhere inside ReportForm, while the private class keeps
    ''' it out of reach of other types. ApplicationM, FormulationM, Feed and ReportM below follow
    ''' the same pattern.
    ''' </summary>
    Private Class AnimalM
        Public Const LivestockDailyConsumption As String = ""
    End Class

    Private Class ApplicationM
        Public Const RptDailyLivestockConsumption As String = ""
    End Class

    Private Class FormulationM
        Public Const FormulationSBM As String = ""
    End Class

    Private Class Feed
        ''' <summary>
        ''' Visual Basic names are not case-sensitive, so Feed.RICEBRAN_TEXT binds to this same
        ''' constant, and Feed cannot hold a second member that differs from it only in case.
        ''' </summary>
        Public Const ricebran_text As String = ""
    End Class

    Private Class ReportM
        Public Const ReportNotedByName As String = ""
    End Class

    ' Text objects of the report.
    Private Class ReportFields
        Public Const CompanyName As String = ""
        Public Const Address As String = ""
        Public Const XtelNo As String = ""
        Public Const FxNumber As String = ""
        Public Const Prepared As String = ""
        Public Const Time As String = ""
        Public Const CheckedImage As String = ""
    End Class

    ' Columns of DailyLivestockConsumption.
    Private Class TableFields
        ''' <summary>
        ''' Kept in a class apart from ReportFields, so one identifier could name both a text object
        ''' and a column without a clash, since each use is qualified by its class name.
        ''' </summary>
        Public Const isFeed As String = ""
        Public Const FeedName As String = ""
        Public Const FormCode As String = ""
        Public Const FormTred As String = ""
        Public Const Used As String = ""
        Public Const Dead As String = ""
        Public Const Remaining As String = ""
    End Class

    ' The feed a row counts.
    Private Enum ReportKind
        ''' <summary>
        ''' Without explicit values the members are numbered from 0 in declaration order, so SBM is
        ''' 0 and ricebran is 1. Inserting a member ahead of ricebran would change its number
        ''' wherever the Integer value of a ReportKind is stored or compared.
        ''' </summary>
        SBM
        ricebran
    End Enum
End Class

Partial Public Class ReportPreviewForm
    ''' <summary>
    ''' Unlike ReportForm, ReportPreviewForm keeps its names as flat Private Const members. Any part
    ''' of the partial class reads them without qualification, and no other part may declare a
    ''' member with the same name in any letter case.
    ''' </summary>
    Private Const THIS_CLASS_NAME As String = ""
    Private Const THIS_REPORT_NAME As String = ""
    Private Const FNAME_SEPARATOR As String = ""
    Private Const BEX_MSG_SEPARATOR As String = ""
    Private Const REPORT_INVENTORY_VALUATION As String = ""
    Private Const FULL_REPORT_PDF As String = ""

    ' Text objects and formulas of the report.
    Private Const REPORT_PARAMETER_INVENTORY_COST As String = ""
    Private Const REPORT_PARAMETER_COMPANY_NAME As String = ""
    Private Const REPORT_PARAMETER_ADDRESS_1 As String = ""
    Private Const REPORT_PARAMETER_ADDRESS_2 As String = ""
    Private Const REPORT_PARAMETER_PHONE As String = ""
    Private Const REPORT_PARAMETER_END_DATE As String = ""
    Private Const REPORT_PARAMETER_TERMS As String = ""
    Private Const REPORT_FORMULA_COMPANY_CAPTION As String = ""
    Private Const REPORT_FORMULA_COMPANY_CAPTION_VAL As String = ""
    Private Const REPORT_FORMULA_REPORT_PARAM_DATE As String = ""
    Private Const REPORT_FORMULA_REPORT_PARAM_DATE_VAL As String = ""
    Private Const REPORT_FORMULA_REPORT_PARAM_DATE_VAL2 As String = ""
    Private Const REPORT_FORMULA_TITLE_INVENTORY_VALUATION As String = ""

    ' Columns of the query and of ReportTable.
    Private Const ID_COLUMN As String = ""
    Private Const ITEM_ID_COLUMN As String = ""
    Private Const UOM_COLUMN As String = ""
    Private Const END_QTY_COLUMN As String = ""
    Private Const PERIOD_QTY_COLUMN As String = ""
    Private Const COL_DAY_30_QTY As String = ""
    Private Const COL_RECEIVED_30_QTY As String = ""
    Private Const COL_DAY_60_QTY As String = ""
    Private Const COL_RECEIVED_60_QTY As String = ""
    Private Const COL_DAY_90_QTY As String = ""
    Private Const COL_RECEIVED_90_QTY As String = ""
    Private Const COL_DAY_OVER_QTY As String = ""
    Private Const COL_RECEIVED_OVER_QTY As String = ""

    ' Query labels and filter keys of DatabaseModule.ExecuteScalarString.
    Private Const BO_INVCTRANS_TABLE_NAME As String = ""
    Private Const BO_INVCTRANS_RETURN_LABEL As String = ""
    Private Const BO_INVCTRANS_POST_DATE_COLUMN As String = ""
    Private Const PO_RECVTRANS_TABLE_NAME As String = ""
    Private Const PO_RECVTRANS_RECVTRANS_DATE_COLUMN As String = ""
    Private Const RECEIVED_QTY_LABEL_2 As String = ""
    Private Const RECEIVED_QTY_LABEL_3 As String = ""
    Private Const RECEIVED_QTY_LABEL_4 As String = ""
    Private Const ISSUED_QTY_LABEL_1 As String = ""
    Private Const ISSUED_QTY_LABEL_2 As String = ""
    Private Const ISSUED_QTY_LABEL_3 As String = ""
    Private Const DTL_OBJ_KEY_COLUMN As String = ""
    Private Const LESS_THAN_EQUAL_SIGN As String = ""
    Private Const GREATER_THAN_EQUAL_SIGN As String = ""

    ' The item query and its date parameters.
    Private Const ORDER_NUMBER_COMMAND As String = ""
    Private Const ORDER_NUMBER_TO_DATE As String = ""
    Private Const ORDER_NUMBER_FROM_DATE As String = ""
    Private Const FROM_DATE As String = ""
    Private Const TO_DATE As String = ""
End Class

Partial Public Class TextInputForm
    ' The workstation set-up of the weighbridge program, whose modes 2 and 3 offer a unit status
    ' after an Undo. The front desk sets no workstation mode.
    Private Class WorkstationSetup
        ''' <summary>
        ''' Shared, so callers need no WorkstationSetup instance. It returns 0 on every call, so a
        ''' caller that tests for mode 2 or 3 sees neither.
        ''' </summary>
        Public Shared Function GetWorkstationMode() As Integer
            Return 0
        End Function
    End Class
End Class

Partial Public Class WakeupCallEditForm
    ' The PropertyUnit.Status value of an occupied unit: not in the repo.
    Private Const UnitStatusOccupied As String = ""
End Class

Partial Public Class DailyTaxSheetForm
    ' Codes put after the form's prefix in its error reports.
    Private Const gcsEXE001 As String = ""
    ''' <summary>
    ''' Being Private, these codes can be used from every part of DailyTaxSheetForm and from no
    ''' other form, so another form may declare constants with the same names without a clash.
    ''' </summary>
    Private Const gcsHTM001 As String = ""
    Private Const gcsNVG001 As String = ""
    Private Const gcsPDF001 As String = ""
    Private Const gcsRCS21001 As String = ""
    Private Const gcsRCS21003 As String = ""
    Private Const gcsRCS21004 As String = ""
    Private Const gcsRCS21005 As String = ""
    Private Const gcsRPT00018 As String = ""
    Private Const gcsSQL001 As String = ""
    Private Const gcsSQL002 As String = ""
    Private Const gcsSQL004 As String = ""
    Private Const gcsSQL005 As String = ""
    Private Const gcsSQL006 As String = ""
    Private Const gcsSQL007 As String = ""
    ' The temporary table of the sheet and its columns.
    Private Const gsRpt21Temporary As String = ""
    ''' <summary>
    ''' gsRCS21Col0 to gsRCS21Col11 form a run of twelve column names. Constants cannot be indexed
    ''' like an array, so code that walks the run has to name each constant in turn.
    ''' </summary>
    Private Const gsKeyName As String = ""
    Private Const gsNotice As String = ""
    Private Const gsAmountField As String = ""
    Private Const gsGroupCode As String = ""
    Private Const gsPrintSeq As String = ""
    Private Const gsRCS10Col As String = ""
    Private Const gsRCS21Col0 As String = ""
    Private Const gsRCS21Col1 As String = ""
    Private Const gsRCS21Col2 As String = ""
    Private Const gsRCS21Col3 As String = ""
    Private Const gsRCS21Col4 As String = ""
    Private Const gsRCS21Col5 As String = ""
    Private Const gsRCS21Col6 As String = ""
    Private Const gsRCS21Col7 As String = ""
    Private Const gsRCS21Col8 As String = ""
    Private Const gsRCS21Col9 As String = ""
    Private Const gsRCS21Col10 As String = ""
    Private Const gsRCS21Col11 As String = ""
    Private Const gsRegCode As String = ""
    Private Const gsRegistationCode As String = ""
    ' Texts and the template of the sheet.
    Private Const gcsTaxableMoney As String = ""
    Private Const gcsTemplate_RC20_21_22 As String = ""
    Private Const gsFIXLOF As String = ""
    Private Const gsFicReceiceMoney As String = ""
    Private Const gsMOLGR As String = ""
    Private Const gsShortFall As String = ""
    Private Const gsTaxMoney As String = ""
    Private Const gsTotals As String = ""
    Private Const gsYRLGR As String = ""
    Private Const gsRpgName As String = ""
    ''' <summary>
    ''' Of this form's constants, only this one holds readable text: the font family name Calibri,
    ''' in the form taken by the .NET Font and FontFamily constructors.
    ''' </summary>
    Private Const gsFontFamilyCalibri As String = "Calibri"
End Class

Partial Public Class DeskUserReportForm
    ' The form's hidden strings (queries, parameter, column and report object names): they decode
    ' nothing.
    Private Class rm
        ''' <summary>
        ''' One Const statement may declare several constants separated by commas, each with its own
        ''' As clause. rm holds 102 of them, six per line, and they can be read as rm.asax and so on
        ''' only from inside DeskUserReportForm.
        ''' </summary>
        Public Const asax As String = "", asay As String = "", asba As String = "", asbb As String = "", asbc As String = "", asbe As String = ""
        Public Const asbf As String = "", asbg As String = "", asbh As String = "", asbi As String = "", asbj As String = "", asbk As String = ""
        Public Const asbq As String = "", asbt As String = "", asbu As String = "", asbv As String = "", asbw As String = "", asbx As String = ""
        Public Const asbz As String = "", asca As String = "", ascb As String = "", ascd As String = "", ascf As String = "", ascg As String = ""
        Public Const asch As String = "", asci As String = "", asck As String = "", ascl As String = "", ascx As String = "", ascy As String = ""
        Public Const asda As String = "", asdb As String = "", asdd As String = "", asde As String = "", asdf As String = "", asdh As String = ""
        Public Const asdi As String = "", asdj As String = "", asdk As String = "", asdl As String = "", asdm As String = "", asdo As String = ""
        Public Const asdp As String = "", asdq As String = "", asds As String = "", asdw As String = "", asdx As String = "", asdz As String = ""
        Public Const ase0 As String = "", ase1 As String = "", asea As String = "", asec As String = "", ased As String = "", asee As String = ""
        Public Const asef As String = "", aseh As String = "", asel As String = "", asen As String = "", asfb As String = "", asfc As String = ""
        Public Const asff As String = "", asfg As String = "", asib As String = "", asie As String = "", asif As String = "", asig As String = ""
        Public Const asii As String = "", asij As String = "", asil As String = "", asim As String = "", asin As String = "", asio As String = ""
        Public Const asip As String = "", asir As String = "", asiu As String = "", asiv As String = "", asiw As String = "", asix As String = ""
        Public Const asiy As String = "", asiz As String = "", asja As String = "", asjb As String = "", asjc As String = "", asjd As String = ""
        Public Const asje As String = "", asjf As String = "", asjg As String = "", asjj As String = "", asjk As String = "", asjn As String = ""
        Public Const asjo As String = "", asjs As String = "", asjw As String = "", asjy As String = "", assu As String = "", assx As String = ""
        Public Const atkc As String = "", attk As String = "", attm As String = "", attn As String = "", atto As String = "", attp As String = ""
    End Class
    Private Class f
        ''' <summary>
        ''' Twelve constants, a to l, declared in the same comma-separated way and read as f.a
        ''' through f.l from inside DeskUserReportForm.
        ''' </summary>
        Public Const a As String = "", b As String = "", c As String = "", d As String = "", e As String = "", f As String = ""
        Public Const g As String = "", h As String = "", i As String = "", j As String = "", k As String = "", l As String = ""
    End Class
    Private Class h
        ''' <summary>
        ''' Twelve constants, ea to el, read as h.ea through h.el.
        ''' </summary>
        Public Const ea As String = "", eb As String = "", ec As String = "", ed As String = "", ee As String = "", ef As String = ""
        Public Const eg As String = "", eh As String = "", ei As String = "", ej As String = "", ek As String = "", el As String = ""
    End Class
    Private Class rl
        ''' <summary>
        ''' Three constants, read as rl.acyn, rl.acyp and rl.acyr.
        ''' </summary>
        Public Const acyn As String = "", acyp As String = "", acyr As String = ""
    End Class
End Class
