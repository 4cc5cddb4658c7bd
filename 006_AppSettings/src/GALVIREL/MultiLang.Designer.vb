Imports App.Settings
Namespace Global.GALVIREL
'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
Partial Friend Class MultiLang

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Shared ReadOnly Property Message1431() As String
        Get
            Return ResourceManager.GetString("_1431", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1432() As String
        Get
            Return ResourceManager.GetString("_1432", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1433() As String
        Get
            Return ResourceManager.GetString("_1433", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1434() As String
        Get
            Return ResourceManager.GetString("_1434", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1435() As String
        Get
            Return ResourceManager.GetString("_1435", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1436() As String
        Get
            Return ResourceManager.GetString("_1436", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1437() As String
        Get
            Return ResourceManager.GetString("_1437", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1438() As String
        Get
            Return ResourceManager.GetString("_1438", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1439() As String
        Get
            Return ResourceManager.GetString("_1439", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message144() As String
        Get
            Return ResourceManager.GetString("_144", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1440() As String
        Get
            Return ResourceManager.GetString("_1440", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1441() As String
        Get
            Return ResourceManager.GetString("_1441", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1442() As String
        Get
            Return ResourceManager.GetString("_1442", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1443() As String
        Get
            Return ResourceManager.GetString("_1443", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1444() As String
        Get
            Return ResourceManager.GetString("_1444", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1445() As String
        Get
            Return ResourceManager.GetString("_1445", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1446() As String
        Get
            Return ResourceManager.GetString("_1446", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1447() As String
        Get
            Return ResourceManager.GetString("_1447", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1448() As String
        Get
            Return ResourceManager.GetString("_1448", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1449() As String
        Get
            Return ResourceManager.GetString("_1449", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message145() As String
        Get
            Return ResourceManager.GetString("_145", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1450() As String
        Get
            Return ResourceManager.GetString("_1450", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1451() As String
        Get
            Return ResourceManager.GetString("_1451", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1452() As String
        Get
            Return ResourceManager.GetString("_1452", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1453() As String
        Get
            Return ResourceManager.GetString("_1453", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1454() As String
        Get
            Return ResourceManager.GetString("_1454", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1455() As String
        Get
            Return ResourceManager.GetString("_1455", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1456() As String
        Get
            Return ResourceManager.GetString("_1456", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1457() As String
        Get
            Return ResourceManager.GetString("_1457", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1458() As String
        Get
            Return ResourceManager.GetString("_1458", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1459() As String
        Get
            Return ResourceManager.GetString("_1459", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message146() As String
        Get
            Return ResourceManager.GetString("_146", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1460() As String
        Get
            Return ResourceManager.GetString("_1460", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1461() As String
        Get
            Return ResourceManager.GetString("_1461", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1462() As String
        Get
            Return ResourceManager.GetString("_1462", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1463() As String
        Get
            Return ResourceManager.GetString("_1463", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1464() As String
        Get
            Return ResourceManager.GetString("_1464", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1465() As String
        Get
            Return ResourceManager.GetString("_1465", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1466() As String
        Get
            Return ResourceManager.GetString("_1466", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1467() As String
        Get
            Return ResourceManager.GetString("_1467", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1468() As String
        Get
            Return ResourceManager.GetString("_1468", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1469() As String
        Get
            Return ResourceManager.GetString("_1469", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message147() As String
        Get
            Return ResourceManager.GetString("_147", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1470() As String
        Get
            Return ResourceManager.GetString("_1470", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1471() As String
        Get
            Return ResourceManager.GetString("_1471", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1472() As String
        Get
            Return ResourceManager.GetString("_1472", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1473() As String
        Get
            Return ResourceManager.GetString("_1473", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1474() As String
        Get
            Return ResourceManager.GetString("_1474", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1475() As String
        Get
            Return ResourceManager.GetString("_1475", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1476() As String
        Get
            Return ResourceManager.GetString("_1476", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1477() As String
        Get
            Return ResourceManager.GetString("_1477", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1478() As String
        Get
            Return ResourceManager.GetString("_1478", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1479() As String
        Get
            Return ResourceManager.GetString("_1479", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message148() As String
        Get
            Return ResourceManager.GetString("_148", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1480() As String
        Get
            Return ResourceManager.GetString("_1480", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1481() As String
        Get
            Return ResourceManager.GetString("_1481", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1482() As String
        Get
            Return ResourceManager.GetString("_1482", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1483() As String
        Get
            Return ResourceManager.GetString("_1483", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1484() As String
        Get
            Return ResourceManager.GetString("_1484", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1485() As String
        Get
            Return ResourceManager.GetString("_1485", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1486() As String
        Get
            Return ResourceManager.GetString("_1486", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1487() As String
        Get
            Return ResourceManager.GetString("_1487", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1488() As String
        Get
            Return ResourceManager.GetString("_1488", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1489() As String
        Get
            Return ResourceManager.GetString("_1489", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message149() As String
        Get
            Return ResourceManager.GetString("_149", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1490() As String
        Get
            Return ResourceManager.GetString("_1490", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1491() As String
        Get
            Return ResourceManager.GetString("_1491", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1492() As String
        Get
            Return ResourceManager.GetString("_1492", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1493() As String
        Get
            Return ResourceManager.GetString("_1493", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1494() As String
        Get
            Return ResourceManager.GetString("_1494", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1495() As String
        Get
            Return ResourceManager.GetString("_1495", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1496() As String
        Get
            Return ResourceManager.GetString("_1496", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1497() As String
        Get
            Return ResourceManager.GetString("_1497", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1498() As String
        Get
            Return ResourceManager.GetString("_1498", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1499() As String
        Get
            Return ResourceManager.GetString("_1499", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message15() As String
        Get
            Return ResourceManager.GetString("_15", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message150() As String
        Get
            Return ResourceManager.GetString("_150", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1500() As String
        Get
            Return ResourceManager.GetString("_1500", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1501() As String
        Get
            Return ResourceManager.GetString("_1501", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1502() As String
        Get
            Return ResourceManager.GetString("_1502", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1503() As String
        Get
            Return ResourceManager.GetString("_1503", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1504() As String
        Get
            Return ResourceManager.GetString("_1504", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1505() As String
        Get
            Return ResourceManager.GetString("_1505", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1506() As String
        Get
            Return ResourceManager.GetString("_1506", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message1507() As String
        Get
            Return ResourceManager.GetString("_1507", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message151() As String
        Get
            Return ResourceManager.GetString("_151", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message152() As String
        Get
            Return ResourceManager.GetString("_152", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message153() As String
        Get
            Return ResourceManager.GetString("_153", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message154() As String
        Get
            Return ResourceManager.GetString("_154", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message155() As String
        Get
            Return ResourceManager.GetString("_155", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message156() As String
        Get
            Return ResourceManager.GetString("_156", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message157() As String
        Get
            Return ResourceManager.GetString("_157", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message158() As String
        Get
            Return ResourceManager.GetString("_158", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message159() As String
        Get
            Return ResourceManager.GetString("_159", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message16() As String
        Get
            Return ResourceManager.GetString("_16", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message160() As String
        Get
            Return ResourceManager.GetString("_160", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message161() As String
        Get
            Return ResourceManager.GetString("_161", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message162() As String
        Get
            Return ResourceManager.GetString("_162", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message163() As String
        Get
            Return ResourceManager.GetString("_163", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message164() As String
        Get
            Return ResourceManager.GetString("_164", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message165() As String
        Get
            Return ResourceManager.GetString("_165", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message166() As String
        Get
            Return ResourceManager.GetString("_166", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message167() As String
        Get
            Return ResourceManager.GetString("_167", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message168() As String
        Get
            Return ResourceManager.GetString("_168", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message169() As String
        Get
            Return ResourceManager.GetString("_169", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message17() As String
        Get
            Return ResourceManager.GetString("_17", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message170() As String
        Get
            Return ResourceManager.GetString("_170", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message171() As String
        Get
            Return ResourceManager.GetString("_171", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message172() As String
        Get
            Return ResourceManager.GetString("_172", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message173() As String
        Get
            Return ResourceManager.GetString("_173", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message174() As String
        Get
            Return ResourceManager.GetString("_174", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message175() As String
        Get
            Return ResourceManager.GetString("_175", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message176() As String
        Get
            Return ResourceManager.GetString("_176", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message177() As String
        Get
            Return ResourceManager.GetString("_177", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message178() As String
        Get
            Return ResourceManager.GetString("_178", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message179() As String
        Get
            Return ResourceManager.GetString("_179", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message18() As String
        Get
            Return ResourceManager.GetString("_18", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message180() As String
        Get
            Return ResourceManager.GetString("_180", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message181() As String
        Get
            Return ResourceManager.GetString("_181", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message182() As String
        Get
            Return ResourceManager.GetString("_182", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message183() As String
        Get
            Return ResourceManager.GetString("_183", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message184() As String
        Get
            Return ResourceManager.GetString("_184", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message185() As String
        Get
            Return ResourceManager.GetString("_185", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message186() As String
        Get
            Return ResourceManager.GetString("_186", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message187() As String
        Get
            Return ResourceManager.GetString("_187", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message188() As String
        Get
            Return ResourceManager.GetString("_188", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message189() As String
        Get
            Return ResourceManager.GetString("_189", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message19() As String
        Get
            Return ResourceManager.GetString("_19", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message190() As String
        Get
            Return ResourceManager.GetString("_190", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message191() As String
        Get
            Return ResourceManager.GetString("_191", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message192() As String
        Get
            Return ResourceManager.GetString("_192", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message193() As String
        Get
            Return ResourceManager.GetString("_193", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message194() As String
        Get
            Return ResourceManager.GetString("_194", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message195() As String
        Get
            Return ResourceManager.GetString("_195", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message196() As String
        Get
            Return ResourceManager.GetString("_196", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message197() As String
        Get
            Return ResourceManager.GetString("_197", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message198() As String
        Get
            Return ResourceManager.GetString("_198", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message199() As String
        Get
            Return ResourceManager.GetString("_199", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message2() As String
        Get
            Return ResourceManager.GetString("_2", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message20() As String
        Get
            Return ResourceManager.GetString("_20", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message200() As String
        Get
            Return ResourceManager.GetString("_200", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message201() As String
        Get
            Return ResourceManager.GetString("_201", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message202() As String
        Get
            Return ResourceManager.GetString("_202", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message203() As String
        Get
            Return ResourceManager.GetString("_203", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message204() As String
        Get
            Return ResourceManager.GetString("_204", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message205() As String
        Get
            Return ResourceManager.GetString("_205", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message206() As String
        Get
            Return ResourceManager.GetString("_206", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message207() As String
        Get
            Return ResourceManager.GetString("_207", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message208() As String
        Get
            Return ResourceManager.GetString("_208", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message209() As String
        Get
            Return ResourceManager.GetString("_209", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message21() As String
        Get
            Return ResourceManager.GetString("_21", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message210() As String
        Get
            Return ResourceManager.GetString("_210", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message211() As String
        Get
            Return ResourceManager.GetString("_211", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message212() As String
        Get
            Return ResourceManager.GetString("_212", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message213() As String
        Get
            Return ResourceManager.GetString("_213", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message214() As String
        Get
            Return ResourceManager.GetString("_214", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message215() As String
        Get
            Return ResourceManager.GetString("_215", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message216() As String
        Get
            Return ResourceManager.GetString("_216", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message217() As String
        Get
            Return ResourceManager.GetString("_217", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message218() As String
        Get
            Return ResourceManager.GetString("_218", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message219() As String
        Get
            Return ResourceManager.GetString("_219", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message22() As String
        Get
            Return ResourceManager.GetString("_22", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message220() As String
        Get
            Return ResourceManager.GetString("_220", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message221() As String
        Get
            Return ResourceManager.GetString("_221", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message222() As String
        Get
            Return ResourceManager.GetString("_222", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message223() As String
        Get
            Return ResourceManager.GetString("_223", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message224() As String
        Get
            Return ResourceManager.GetString("_224", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message225() As String
        Get
            Return ResourceManager.GetString("_225", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message226() As String
        Get
            Return ResourceManager.GetString("_226", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message227() As String
        Get
            Return ResourceManager.GetString("_227", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message228() As String
        Get
            Return ResourceManager.GetString("_228", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message229() As String
        Get
            Return ResourceManager.GetString("_229", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message23() As String
        Get
            Return ResourceManager.GetString("_23", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message230() As String
        Get
            Return ResourceManager.GetString("_230", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message231() As String
        Get
            Return ResourceManager.GetString("_231", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message232() As String
        Get
            Return ResourceManager.GetString("_232", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message233() As String
        Get
            Return ResourceManager.GetString("_233", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message234() As String
        Get
            Return ResourceManager.GetString("_234", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message235() As String
        Get
            Return ResourceManager.GetString("_235", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message236() As String
        Get
            Return ResourceManager.GetString("_236", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message237() As String
        Get
            Return ResourceManager.GetString("_237", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message238() As String
        Get
            Return ResourceManager.GetString("_238", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message239() As String
        Get
            Return ResourceManager.GetString("_239", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message24() As String
        Get
            Return ResourceManager.GetString("_24", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message240() As String
        Get
            Return ResourceManager.GetString("_240", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message241() As String
        Get
            Return ResourceManager.GetString("_241", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message242() As String
        Get
            Return ResourceManager.GetString("_242", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message243() As String
        Get
            Return ResourceManager.GetString("_243", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message244() As String
        Get
            Return ResourceManager.GetString("_244", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message245() As String
        Get
            Return ResourceManager.GetString("_245", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message246() As String
        Get
            Return ResourceManager.GetString("_246", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message247() As String
        Get
            Return ResourceManager.GetString("_247", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message248() As String
        Get
            Return ResourceManager.GetString("_248", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message249() As String
        Get
            Return ResourceManager.GetString("_249", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message25() As String
        Get
            Return ResourceManager.GetString("_25", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message250() As String
        Get
            Return ResourceManager.GetString("_250", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message251() As String
        Get
            Return ResourceManager.GetString("_251", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message252() As String
        Get
            Return ResourceManager.GetString("_252", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message253() As String
        Get
            Return ResourceManager.GetString("_253", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message254() As String
        Get
            Return ResourceManager.GetString("_254", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message255() As String
        Get
            Return ResourceManager.GetString("_255", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message256() As String
        Get
            Return ResourceManager.GetString("_256", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message257() As String
        Get
            Return ResourceManager.GetString("_257", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message258() As String
        Get
            Return ResourceManager.GetString("_258", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message259() As String
        Get
            Return ResourceManager.GetString("_259", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message26() As String
        Get
            Return ResourceManager.GetString("_26", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message260() As String
        Get
            Return ResourceManager.GetString("_260", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message261() As String
        Get
            Return ResourceManager.GetString("_261", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message262() As String
        Get
            Return ResourceManager.GetString("_262", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message263() As String
        Get
            Return ResourceManager.GetString("_263", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message264() As String
        Get
            Return ResourceManager.GetString("_264", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message265() As String
        Get
            Return ResourceManager.GetString("_265", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message266() As String
        Get
            Return ResourceManager.GetString("_266", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message267() As String
        Get
            Return ResourceManager.GetString("_267", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message268() As String
        Get
            Return ResourceManager.GetString("_268", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message269() As String
        Get
            Return ResourceManager.GetString("_269", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message27() As String
        Get
            Return ResourceManager.GetString("_27", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message270() As String
        Get
            Return ResourceManager.GetString("_270", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message271() As String
        Get
            Return ResourceManager.GetString("_271", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message272() As String
        Get
            Return ResourceManager.GetString("_272", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message273() As String
        Get
            Return ResourceManager.GetString("_273", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message274() As String
        Get
            Return ResourceManager.GetString("_274", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message275() As String
        Get
            Return ResourceManager.GetString("_275", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message276() As String
        Get
            Return ResourceManager.GetString("_276", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message277() As String
        Get
            Return ResourceManager.GetString("_277", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message278() As String
        Get
            Return ResourceManager.GetString("_278", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message279() As String
        Get
            Return ResourceManager.GetString("_279", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message28() As String
        Get
            Return ResourceManager.GetString("_28", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message280() As String
        Get
            Return ResourceManager.GetString("_280", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message281() As String
        Get
            Return ResourceManager.GetString("_281", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message282() As String
        Get
            Return ResourceManager.GetString("_282", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message283() As String
        Get
            Return ResourceManager.GetString("_283", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message284() As String
        Get
            Return ResourceManager.GetString("_284", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message285() As String
        Get
            Return ResourceManager.GetString("_285", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message286() As String
        Get
            Return ResourceManager.GetString("_286", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message287() As String
        Get
            Return ResourceManager.GetString("_287", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message288() As String
        Get
            Return ResourceManager.GetString("_288", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message289() As String
        Get
            Return ResourceManager.GetString("_289", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message29() As String
        Get
            Return ResourceManager.GetString("_29", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message290() As String
        Get
            Return ResourceManager.GetString("_290", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message291() As String
        Get
            Return ResourceManager.GetString("_291", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message292() As String
        Get
            Return ResourceManager.GetString("_292", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message293() As String
        Get
            Return ResourceManager.GetString("_293", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message294() As String
        Get
            Return ResourceManager.GetString("_294", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message295() As String
        Get
            Return ResourceManager.GetString("_295", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Message296() As String
        Get
            Return ResourceManager.GetString("_296", resourceCulture)
        End Get
    End Property
End Class
End Namespace
