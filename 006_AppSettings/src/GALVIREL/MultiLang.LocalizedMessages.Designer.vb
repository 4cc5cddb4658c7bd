Imports App.Settings
Imports App.Localization

Namespace Global.GALVIREL
    Partial Friend Class MultiLang

        Friend Shared ReadOnly Property LocalizedMessage297() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74244), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage298() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74248), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage299() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74252), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage3() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74256), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage30() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74260), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage300() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74264), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage301() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74268), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage302() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74272), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage303() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74276), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage304() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74280), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage305() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74284), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage306() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74288), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage307() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74292), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage308() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74296), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage309() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74300), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage31() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74304), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage310() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74308), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage311() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74312), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage312() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74316), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage313() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74320), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage314() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74324), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage315() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74328), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage316() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74332), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage317() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74336), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage318() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74340), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage319() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74344), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage32() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74348), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage320() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74352), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage321() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74356), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage322() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74360), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage323() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74364), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage324() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74368), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage325() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74372), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage326() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74376), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage327() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74380), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage328() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74384), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage329() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74388), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage33() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74392), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage330() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74396), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage331() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74400), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage332() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74404), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage333() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74408), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage334() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74412), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage335() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74416), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage336() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74420), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage337() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74424), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage338() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74428), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage339() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74432), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage34() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74436), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage340() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74440), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage341() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74444), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage342() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74448), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage343() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74452), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage344() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74456), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage345() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74460), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage346() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74464), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage347() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74468), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage348() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74472), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage349() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74476), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage35() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74480), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage350() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74484), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage351() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74488), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage352() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74492), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage353() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74496), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage354() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74500), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage355() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74504), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage356() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74508), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage357() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74512), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage358() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74516), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage359() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74520), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage36() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74524), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage360() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74528), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage361() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74532), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage362() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74536), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage363() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74540), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage364() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74544), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage365() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74548), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage366() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74552), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage367() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74556), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage368() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74560), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage369() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74564), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage37() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74568), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage370() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74572), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage371() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74576), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage372() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74580), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage373() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74584), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage374() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74588), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage375() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74592), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage376() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74596), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage377() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74600), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage378() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74604), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage379() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74608), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage38() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74612), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage380() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74616), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage381() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74620), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage382() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74624), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage383() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74628), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage384() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74632), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage385() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74636), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage386() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74640), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage387() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74644), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage388() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74648), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage389() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74652), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage39() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74656), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage390() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74660), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage391() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74664), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage392() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74668), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage393() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74672), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage394() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74676), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage395() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74680), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage396() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74684), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage397() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74688), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage398() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74692), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage399() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74696), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage4() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74700), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage40() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74704), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage400() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74708), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage401() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74712), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage402() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74716), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage403() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74720), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage404() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74724), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage405() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74728), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage406() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74732), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage407() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74736), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage408() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74740), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage409() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74744), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage41() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74748), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage410() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74752), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage411() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74756), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage412() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74760), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage413() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74764), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage414() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74768), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage415() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74772), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage416() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74776), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage417() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74780), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage418() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74784), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage419() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74788), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage42() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74792), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage420() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74796), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage421() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74800), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage422() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74804), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage423() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74808), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage424() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74812), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage425() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74816), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage426() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74820), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage427() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74824), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage428() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74828), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage429() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74832), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage43() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74836), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage430() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74840), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage431() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74844), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage432() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74848), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage433() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74852), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage434() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74856), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage435() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74860), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage436() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74864), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage437() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74868), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage438() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74872), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage439() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74876), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage44() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74880), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage440() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74884), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage441() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74888), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage442() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74892), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage443() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74896), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage444() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74900), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage445() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74904), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage446() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74908), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage447() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74912), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage448() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74916), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage449() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74920), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage45() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74924), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage450() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74928), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage451() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74932), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage452() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74936), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage453() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74940), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage454() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74944), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage455() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74948), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage456() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74952), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage457() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74956), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage458() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74960), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage459() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74964), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage46() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74968), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage460() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74972), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage461() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74976), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage462() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74980), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage463() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74984), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage464() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74988), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage465() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74992), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage466() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(74996), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage467() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75000), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage468() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75004), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage469() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75008), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage47() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75012), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage470() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75016), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage471() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75020), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage472() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75024), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage473() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75028), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage474() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75032), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage475() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75036), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage476() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75040), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage477() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75044), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage478() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75048), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage479() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75052), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage48() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75056), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage480() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75060), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage481() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75064), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage482() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75068), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage483() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75072), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage484() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75076), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage485() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75080), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage486() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75084), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage487() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75088), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage488() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75092), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage489() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75096), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage49() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75100), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage490() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75104), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage491() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75108), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage492() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75112), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage493() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75116), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage494() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75120), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage495() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75124), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage496() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75128), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage497() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75132), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage498() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75136), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage499() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75140), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage5() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75144), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage50() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75148), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage500() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75152), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage501() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75156), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage502() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75160), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage503() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75164), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage504() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75168), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage505() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75172), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage506() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75176), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage507() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75180), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage508() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75184), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage509() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75188), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage51() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75192), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage510() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75196), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage511() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75200), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage512() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75204), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage513() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75208), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage514() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75212), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage515() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75216), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage516() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75220), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage517() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75224), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage518() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75228), resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedMessage519() As String
            Get
                Return ResourceManager.GetString(ProcessMemoryHelper.ResolveName(75232), resourceCulture)
            End Get
        End Property
    End Class
End Namespace
