Option Strict On
Option Explicit On


Imports App.Settings
Namespace Global.GALVIREL
    Partial Class MultiLang

        Friend Shared ReadOnly Property LocalizedString52() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75236), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString520() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75240), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString521() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75244), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString522() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75248), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString523() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75252), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString524() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75256), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString525() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75260), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString526() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75264), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString527() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75268), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString528() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75272), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString529() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75276), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString53() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75280), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString530() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75284), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString531() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75288), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString532() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75292), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString533() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75296), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString534() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75300), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString535() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75304), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString536() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75308), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString537() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75312), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString538() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75316), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString539() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75320), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString54() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75324), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString540() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75328), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString541() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75332), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString542() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75336), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString543() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75340), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString544() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75344), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString545() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75348), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString546() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75352), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString547() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75356), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString548() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75360), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString549() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75364), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString55() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75368), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString550() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75372), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString551() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75376), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString552() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75380), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString553() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75384), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString554() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75388), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString555() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75392), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString556() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75396), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString557() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75400), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString558() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75404), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString559() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75408), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString56() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75412), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString560() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75416), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString561() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75420), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString562() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75424), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString563() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75428), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString564() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75432), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString565() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75436), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString566() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75440), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString567() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75444), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString568() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75448), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString569() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75452), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString57() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75456), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString570() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75460), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString571() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75464), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString572() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75468), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString573() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75472), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString574() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75476), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString575() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75480), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString576() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75484), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString577() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75488), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString578() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75492), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString579() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75496), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString58() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75500), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString580() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75504), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString581() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75508), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString582() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75512), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString583() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75516), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString584() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75520), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString585() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75524), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString586() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75528), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString587() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75532), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString588() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75536), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString589() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75540), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString59() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75544), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString590() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75548), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString591() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75552), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString592() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75556), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString593() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75560), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString594() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75564), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString595() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75568), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString596() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75572), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString597() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75576), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString598() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75580), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString599() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75584), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString6() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75588), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString60() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75592), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString600() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75596), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString601() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75600), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString602() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75604), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString603() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75608), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString604() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75612), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString605() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75616), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString606() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75620), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString607() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75624), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString608() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75628), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString609() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75632), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString61() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75636), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString610() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75640), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString611() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75644), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString612() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75648), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString613() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75652), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString614() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75656), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString615() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75660), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString616() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75664), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString617() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75668), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString618() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75672), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString619() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75676), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString62() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75680), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString620() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75684), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString621() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75688), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString622() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75692), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString623() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75696), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString624() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75700), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString625() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75704), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString626() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75708), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString627() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75712), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString628() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75716), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString629() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75720), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString63() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75724), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString630() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75728), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString631() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75732), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString632() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75736), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString633() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75740), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString634() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75744), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString635() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75748), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString636() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75752), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString637() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75756), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString638() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75760), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString639() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75764), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString64() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75768), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString640() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75772), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString641() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75776), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString642() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75780), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString643() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75784), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString644() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75788), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString645() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75792), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString646() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75796), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString647() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75800), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString648() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75804), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString649() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75808), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString65() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75812), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString650() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75816), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString651() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75820), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString652() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75824), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString653() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75828), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString654() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75832), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString655() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75836), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString656() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75840), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString657() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75844), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString658() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75848), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString659() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75852), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString66() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75856), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString660() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75860), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString661() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75864), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString662() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75868), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString663() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75872), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString664() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75876), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString665() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75880), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString666() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75884), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString667() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75888), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString668() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75892), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString669() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75896), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString67() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75900), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString670() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75904), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString671() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75908), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString672() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75912), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString673() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75916), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString674() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75920), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString675() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75924), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString676() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75928), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString677() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75932), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString678() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75936), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString679() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75940), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString68() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75944), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString680() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75948), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString681() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75952), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString682() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75956), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString683() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75960), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString684() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75964), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString685() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75968), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString686() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75972), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString687() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75976), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString688() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75980), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString689() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75984), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString69() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75988), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString690() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75992), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString691() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(75996), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString692() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76000), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString693() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76004), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString694() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76008), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString695() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76012), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString696() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76016), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString697() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76020), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString698() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76024), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString699() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76028), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString7() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76032), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString70() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76036), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString700() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76040), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString701() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76044), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString702() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76048), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString703() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76052), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString704() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76056), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString705() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76060), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString706() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76064), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString707() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76068), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString708() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76072), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString709() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76076), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString71() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76080), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString710() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76084), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString711() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76088), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString712() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76092), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString713() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76096), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString714() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76100), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString715() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76104), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString716() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76108), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString717() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76112), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString718() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76116), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString719() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76120), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString72() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76124), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString720() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76128), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString721() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76132), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString722() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76136), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString723() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76140), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString724() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76144), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString725() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76148), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString726() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76152), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString727() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76156), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString728() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76160), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString729() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76164), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString73() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76168), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString730() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76172), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString731() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76176), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString732() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76180), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString733() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76184), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString734() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76188), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString735() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76192), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString736() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76196), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString737() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76200), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString738() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76204), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString739() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76208), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString74() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76212), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString740() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76216), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString741() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76220), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedString742() As String
            Get
                Return ResourceManager.GetString(App.Localization.ProcessMemoryHelper.ResolveName(76224), resourceCulture)
            End Get
        End Property

    End Class
End Namespace
