Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.AutoCadCommand

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Every method from here through SolNumberCommand9999 is the same shape: a public,
        ''' parameterless Sub that passes the digits of its own name, as a string literal, to
        ''' SolLayerChange. The series runs 9761 to 9999 without gaps or duplicates, 239 methods in
        ''' all.
        ''' </summary>
        Public Sub SolNumberCommand9761()
            ' The literal must always match the four digits in the method's own name. If a copied
            ' method keeps its old literal, it still carries its own name but passes the
            ' neighbouring number.
            SolLayerChange("9761")
        End Sub

        ''' <summary>
        ''' Position in the series is the number minus 9760, so 9762 - 9760 gives 2. Each later
        ''' number is worked the same way: 9800 is 40th, 9880 is 120th and 9999 is 239th.
        ''' </summary>
        Public Sub SolNumberCommand9762()
            ' The argument is a String literal, not an Integer, so SolLayerChange receives exactly
            ' the four characters written here. Nothing is computed from the method name at run
            ' time.
            SolLayerChange("9762")
        End Sub

        Public Sub SolNumberCommand9763()
            SolLayerChange("9763")
        End Sub

        Public Sub SolNumberCommand9764()
            SolLayerChange("9764")
        End Sub

        ''' <summary>
        ''' A Visual Basic identifier cannot begin with a digit, so the number sits behind the
        ''' sixteen-character prefix SolNumberCommand. Every name here is twenty characters long,
        ''' and its last four are the digits.
        ''' </summary>
        Public Sub SolNumberCommand9765()
            ' This Sub has no parameters and returns nothing. The whole effect of the call is
            ' whatever SolLayerChange does with "9765".
            SolLayerChange("9765")
        End Sub

        Public Sub SolNumberCommand9766()
            SolLayerChange("9766")
        End Sub

        Public Sub SolNumberCommand9767()
            SolLayerChange("9767")
        End Sub

        Public Sub SolNumberCommand9768()
            SolLayerChange("9768")
        End Sub

        Public Sub SolNumberCommand9769()
            SolLayerChange("9769")
        End Sub

        ''' <summary>
        ''' This is the first decade rollover in the series. Going from 9769 to 9770 changes both
        ''' the tens and the units digit, so a copied method needs both digits edited, in the name
        ''' and in the literal.
        ''' </summary>
        Public Sub SolNumberCommand9770()
            ' If only the units digit of a copied "9769" were edited, the result would be "9760".
            ' That value lies below 9761, so it matches no method in this series.
            SolLayerChange("9770")
        End Sub

        Public Sub SolNumberCommand9771()
            SolLayerChange("9771")
        End Sub

        Public Sub SolNumberCommand9772()
            SolLayerChange("9772")
        End Sub

        Public Sub SolNumberCommand9773()
            SolLayerChange("9773")
        End Sub

        Public Sub SolNumberCommand9774()
            SolLayerChange("9774")
        End Sub

        Public Sub SolNumberCommand9775()
            SolLayerChange("9775")
        End Sub

        Public Sub SolNumberCommand9776()
            SolLayerChange("9776")
        End Sub

        Public Sub SolNumberCommand9777()
            SolLayerChange("9777")
        End Sub

        Public Sub SolNumberCommand9778()
            SolLayerChange("9778")
        End Sub

        Public Sub SolNumberCommand9779()
            SolLayerChange("9779")
        End Sub

        ''' <summary>
        ''' Twentieth in the series, since 9780 - 9760 = 20.
        ''' </summary>
        Public Sub SolNumberCommand9780()
            SolLayerChange("9780")
        End Sub

        Public Sub SolNumberCommand9781()
            SolLayerChange("9781")
        End Sub

        Public Sub SolNumberCommand9782()
            SolLayerChange("9782")
        End Sub

        Public Sub SolNumberCommand9783()
            SolLayerChange("9783")
        End Sub

        Public Sub SolNumberCommand9784()
            SolLayerChange("9784")
        End Sub

        Public Sub SolNumberCommand9785()
            SolLayerChange("9785")
        End Sub

        Public Sub SolNumberCommand9786()
            SolLayerChange("9786")
        End Sub

        Public Sub SolNumberCommand9787()
            SolLayerChange("9787")
        End Sub

        Public Sub SolNumberCommand9788()
            SolLayerChange("9788")
        End Sub

        Public Sub SolNumberCommand9789()
            SolLayerChange("9789")
        End Sub

        ''' <summary>
        ''' Thirtieth in the series, since 9790 - 9760 = 30. The next ten methods end the first
        ''' block of numbers under 9800.
        ''' </summary>
        Public Sub SolNumberCommand9790()
            SolLayerChange("9790")
        End Sub

        Public Sub SolNumberCommand9791()
            SolLayerChange("9791")
        End Sub

        Public Sub SolNumberCommand9792()
            SolLayerChange("9792")
        End Sub

        Public Sub SolNumberCommand9793()
            SolLayerChange("9793")
        End Sub

        Public Sub SolNumberCommand9794()
            SolLayerChange("9794")
        End Sub

        Public Sub SolNumberCommand9795()
            SolLayerChange("9795")
        End Sub

        Public Sub SolNumberCommand9796()
            SolLayerChange("9796")
        End Sub

        Public Sub SolNumberCommand9797()
            SolLayerChange("9797")
        End Sub

        Public Sub SolNumberCommand9798()
            SolLayerChange("9798")
        End Sub

        ''' <summary>
        ''' This is the last method whose literal begins "97". The block 9761 through 9799 holds 39
        ''' methods, which with the two full hundreds that follow gives 39 + 100 + 100 = 239.
        ''' </summary>
        Public Sub SolNumberCommand9799()
            SolLayerChange("9799")
        End Sub

        ''' <summary>
        ''' Here the hundreds digit rolls over, from 9799 to 9800. If a copy of the previous method
        ''' had only its final digit edited, it would read "9790", which SolNumberCommand9790
        ''' already passes. Two methods would then hand SolLayerChange the same value.
        ''' </summary>
        Public Sub SolNumberCommand9800()
            ' All the literals have the same width, so ordinal string comparison orders them the
            ' same way as their numbers. "9800" and "9799" first differ at the second character,
            ' where 8 is above 7, so "9800" sorts after "9799", just as 9800 > 9799.
            SolLayerChange("9800")
        End Sub

        Public Sub SolNumberCommand9801()
            SolLayerChange("9801")
        End Sub

        Public Sub SolNumberCommand9802()
            SolLayerChange("9802")
        End Sub

        Public Sub SolNumberCommand9803()
            SolLayerChange("9803")
        End Sub

        Public Sub SolNumberCommand9804()
            SolLayerChange("9804")
        End Sub

        Public Sub SolNumberCommand9805()
            SolLayerChange("9805")
        End Sub

        Public Sub SolNumberCommand9806()
            SolLayerChange("9806")
        End Sub

        Public Sub SolNumberCommand9807()
            SolLayerChange("9807")
        End Sub

        Public Sub SolNumberCommand9808()
            SolLayerChange("9808")
        End Sub

        Public Sub SolNumberCommand9809()
            SolLayerChange("9809")
        End Sub

        ''' <summary>
        ''' Fiftieth in the series, since 9810 - 9760 = 50.
        ''' </summary>
        Public Sub SolNumberCommand9810()
            SolLayerChange("9810")
        End Sub

        Public Sub SolNumberCommand9811()
            SolLayerChange("9811")
        End Sub

        Public Sub SolNumberCommand9812()
            SolLayerChange("9812")
        End Sub

        Public Sub SolNumberCommand9813()
            SolLayerChange("9813")
        End Sub

        Public Sub SolNumberCommand9814()
            SolLayerChange("9814")
        End Sub

        Public Sub SolNumberCommand9815()
            SolLayerChange("9815")
        End Sub

        Public Sub SolNumberCommand9816()
            SolLayerChange("9816")
        End Sub

        Public Sub SolNumberCommand9817()
            SolLayerChange("9817")
        End Sub

        Public Sub SolNumberCommand9818()
            SolLayerChange("9818")
        End Sub

        Public Sub SolNumberCommand9819()
            SolLayerChange("9819")
        End Sub

        ''' <summary>
        ''' Sixtieth in the series, since 9820 - 9760 = 60.
        ''' </summary>
        Public Sub SolNumberCommand9820()
            SolLayerChange("9820")
        End Sub

        Public Sub SolNumberCommand9821()
            SolLayerChange("9821")
        End Sub

        Public Sub SolNumberCommand9822()
            SolLayerChange("9822")
        End Sub

        Public Sub SolNumberCommand9823()
            SolLayerChange("9823")
        End Sub

        Public Sub SolNumberCommand9824()
            SolLayerChange("9824")
        End Sub

        Public Sub SolNumberCommand9825()
            SolLayerChange("9825")
        End Sub

        Public Sub SolNumberCommand9826()
            SolLayerChange("9826")
        End Sub

        Public Sub SolNumberCommand9827()
            SolLayerChange("9827")
        End Sub

        Public Sub SolNumberCommand9828()
            SolLayerChange("9828")
        End Sub

        Public Sub SolNumberCommand9829()
            SolLayerChange("9829")
        End Sub

        ''' <summary>
        ''' Seventieth in the series, since 9830 - 9760 = 70.
        ''' </summary>
        Public Sub SolNumberCommand9830()
            SolLayerChange("9830")
        End Sub

        Public Sub SolNumberCommand9831()
            SolLayerChange("9831")
        End Sub

        Public Sub SolNumberCommand9832()
            SolLayerChange("9832")
        End Sub

        Public Sub SolNumberCommand9833()
            SolLayerChange("9833")
        End Sub

        Public Sub SolNumberCommand9834()
            SolLayerChange("9834")
        End Sub

        Public Sub SolNumberCommand9835()
            SolLayerChange("9835")
        End Sub

        Public Sub SolNumberCommand9836()
            SolLayerChange("9836")
        End Sub

        Public Sub SolNumberCommand9837()
            SolLayerChange("9837")
        End Sub

        Public Sub SolNumberCommand9838()
            SolLayerChange("9838")
        End Sub

        Public Sub SolNumberCommand9839()
            SolLayerChange("9839")
        End Sub

        ''' <summary>
        ''' Eightieth in the series, since 9840 - 9760 = 80.
        ''' </summary>
        Public Sub SolNumberCommand9840()
            SolLayerChange("9840")
        End Sub

        Public Sub SolNumberCommand9841()
            SolLayerChange("9841")
        End Sub

        Public Sub SolNumberCommand9842()
            SolLayerChange("9842")
        End Sub

        Public Sub SolNumberCommand9843()
            SolLayerChange("9843")
        End Sub

        Public Sub SolNumberCommand9844()
            SolLayerChange("9844")
        End Sub

        Public Sub SolNumberCommand9845()
            SolLayerChange("9845")
        End Sub

        Public Sub SolNumberCommand9846()
            SolLayerChange("9846")
        End Sub

        Public Sub SolNumberCommand9847()
            SolLayerChange("9847")
        End Sub

        Public Sub SolNumberCommand9848()
            SolLayerChange("9848")
        End Sub

        Public Sub SolNumberCommand9849()
            SolLayerChange("9849")
        End Sub

        ''' <summary>
        ''' Ninetieth in the series, since 9850 - 9760 = 90.
        ''' </summary>
        Public Sub SolNumberCommand9850()
            ' The literal has no leading zero or sign, so it converts both ways without loss.
            ' CInt("9850") gives 9850, and 9850.ToString() gives back "9850".
            SolLayerChange("9850")
        End Sub

        Public Sub SolNumberCommand9851()
            SolLayerChange("9851")
        End Sub

        Public Sub SolNumberCommand9852()
            SolLayerChange("9852")
        End Sub

        Public Sub SolNumberCommand9853()
            SolLayerChange("9853")
        End Sub

        Public Sub SolNumberCommand9854()
            SolLayerChange("9854")
        End Sub

        Public Sub SolNumberCommand9855()
            SolLayerChange("9855")
        End Sub

        Public Sub SolNumberCommand9856()
            SolLayerChange("9856")
        End Sub

        Public Sub SolNumberCommand9857()
            SolLayerChange("9857")
        End Sub

        Public Sub SolNumberCommand9858()
            SolLayerChange("9858")
        End Sub

        Public Sub SolNumberCommand9859()
            SolLayerChange("9859")
        End Sub

        ''' <summary>
        ''' This is the hundredth method, since 9860 - 9760 = 100. The name and the literal still
        ''' carry the same digits.
        ''' </summary>
        Public Sub SolNumberCommand9860()
            SolLayerChange("9860")
        End Sub

        Public Sub SolNumberCommand9861()
            SolLayerChange("9861")
        End Sub

        Public Sub SolNumberCommand9862()
            SolLayerChange("9862")
        End Sub

        Public Sub SolNumberCommand9863()
            SolLayerChange("9863")
        End Sub

        Public Sub SolNumberCommand9864()
            SolLayerChange("9864")
        End Sub

        Public Sub SolNumberCommand9865()
            SolLayerChange("9865")
        End Sub

        Public Sub SolNumberCommand9866()
            SolLayerChange("9866")
        End Sub

        Public Sub SolNumberCommand9867()
            SolLayerChange("9867")
        End Sub

        Public Sub SolNumberCommand9868()
            SolLayerChange("9868")
        End Sub

        Public Sub SolNumberCommand9869()
            SolLayerChange("9869")
        End Sub

        Public Sub SolNumberCommand9870()
            SolLayerChange("9870")
        End Sub

        Public Sub SolNumberCommand9871()
            SolLayerChange("9871")
        End Sub

        Public Sub SolNumberCommand9872()
            SolLayerChange("9872")
        End Sub

        Public Sub SolNumberCommand9873()
            SolLayerChange("9873")
        End Sub

        Public Sub SolNumberCommand9874()
            SolLayerChange("9874")
        End Sub

        ''' <summary>
        ''' Position 115, since 9875 - 9760 = 115.
        ''' </summary>
        Public Sub SolNumberCommand9875()
            SolLayerChange("9875")
        End Sub

        ''' <summary>
        ''' The "98" block continues to 9899. From 9800 through 9899 that makes exactly one hundred
        ''' methods, one for each value of the last two digits.
        ''' </summary>
        Public Sub SolNumberCommand9876()
            SolLayerChange("9876")
        End Sub

        Public Sub SolNumberCommand9877()
            SolLayerChange("9877")
        End Sub

        Public Sub SolNumberCommand9878()
            SolLayerChange("9878")
        End Sub

        Public Sub SolNumberCommand9879()
            SolLayerChange("9879")
        End Sub

        ''' <summary>
        ''' This is the midpoint of the series. 9880 - 9760 = 120, and with 239 methods in all, 119
        ''' come before it and 119 after.
        ''' </summary>
        Public Sub SolNumberCommand9880()
            ' A text search for the literal "9880" in this file finds only this call. A second hit
            ' would mean two methods pass the same value.
            SolLayerChange("9880")
        End Sub

        Public Sub SolNumberCommand9881()
            SolLayerChange("9881")
        End Sub

        Public Sub SolNumberCommand9882()
            SolLayerChange("9882")
        End Sub

        Public Sub SolNumberCommand9883()
            SolLayerChange("9883")
        End Sub

        Public Sub SolNumberCommand9884()
            SolLayerChange("9884")
        End Sub

        Public Sub SolNumberCommand9885()
            SolLayerChange("9885")
        End Sub

        Public Sub SolNumberCommand9886()
            SolLayerChange("9886")
        End Sub

        Public Sub SolNumberCommand9887()
            SolLayerChange("9887")
        End Sub

        Public Sub SolNumberCommand9888()
            SolLayerChange("9888")
        End Sub

        Public Sub SolNumberCommand9889()
            SolLayerChange("9889")
        End Sub

        ''' <summary>
        ''' Position 130, since 9890 - 9760 = 130.
        ''' </summary>
        Public Sub SolNumberCommand9890()
            SolLayerChange("9890")
        End Sub

        Public Sub SolNumberCommand9891()
            SolLayerChange("9891")
        End Sub

        Public Sub SolNumberCommand9892()
            SolLayerChange("9892")
        End Sub

        Public Sub SolNumberCommand9893()
            SolLayerChange("9893")
        End Sub

        Public Sub SolNumberCommand9894()
            SolLayerChange("9894")
        End Sub

        Public Sub SolNumberCommand9895()
            SolLayerChange("9895")
        End Sub

        Public Sub SolNumberCommand9896()
            SolLayerChange("9896")
        End Sub

        Public Sub SolNumberCommand9897()
            SolLayerChange("9897")
        End Sub

        Public Sub SolNumberCommand9898()
            SolLayerChange("9898")
        End Sub

        ''' <summary>
        ''' This is the last method whose literal begins "98". The next one changes the second digit
        ''' as well.
        ''' </summary>
        Public Sub SolNumberCommand9899()
            SolLayerChange("9899")
        End Sub

        ''' <summary>
        ''' Three digits change here, from 9899 to 9900. Copying the previous method and editing
        ''' only the final digit would give "9890", which duplicates SolNumberCommand9890.
        ''' </summary>
        Public Sub SolNumberCommand9900()
            ' Position 140, since 9900 - 9760 = 140. From here to the end, every literal begins
            ' "99".
            SolLayerChange("9900")
        End Sub

        Public Sub SolNumberCommand9901()
            SolLayerChange("9901")
        End Sub

        Public Sub SolNumberCommand9902()
            SolLayerChange("9902")
        End Sub

        Public Sub SolNumberCommand9903()
            SolLayerChange("9903")
        End Sub

        Public Sub SolNumberCommand9904()
            SolLayerChange("9904")
        End Sub

        Public Sub SolNumberCommand9905()
            SolLayerChange("9905")
        End Sub

        Public Sub SolNumberCommand9906()
            SolLayerChange("9906")
        End Sub

        Public Sub SolNumberCommand9907()
            SolLayerChange("9907")
        End Sub

        Public Sub SolNumberCommand9908()
            SolLayerChange("9908")
        End Sub

        Public Sub SolNumberCommand9909()
            SolLayerChange("9909")
        End Sub

        ''' <summary>
        ''' Position 150, since 9910 - 9760 = 150.
        ''' </summary>
        Public Sub SolNumberCommand9910()
            SolLayerChange("9910")
        End Sub

        Public Sub SolNumberCommand9911()
            SolLayerChange("9911")
        End Sub

        Public Sub SolNumberCommand9912()
            SolLayerChange("9912")
        End Sub

        Public Sub SolNumberCommand9913()
            SolLayerChange("9913")
        End Sub

        Public Sub SolNumberCommand9914()
            SolLayerChange("9914")
        End Sub

        Public Sub SolNumberCommand9915()
            SolLayerChange("9915")
        End Sub

        Public Sub SolNumberCommand9916()
            SolLayerChange("9916")
        End Sub

        Public Sub SolNumberCommand9917()
            SolLayerChange("9917")
        End Sub

        Public Sub SolNumberCommand9918()
            SolLayerChange("9918")
        End Sub

        Public Sub SolNumberCommand9919()
            SolLayerChange("9919")
        End Sub

        Public Sub SolNumberCommand9920()
            SolLayerChange("9920")
        End Sub

        Public Sub SolNumberCommand9921()
            SolLayerChange("9921")
        End Sub

        Public Sub SolNumberCommand9922()
            SolLayerChange("9922")
        End Sub

        Public Sub SolNumberCommand9923()
            SolLayerChange("9923")
        End Sub

        Public Sub SolNumberCommand9924()
            SolLayerChange("9924")
        End Sub

        ''' <summary>
        ''' Position 165, since 9925 - 9760 = 165. Three quarters of the way through the final
        ''' hundred, at 9975, the position is 215.
        ''' </summary>
        Public Sub SolNumberCommand9925()
            SolLayerChange("9925")
        End Sub

        Public Sub SolNumberCommand9926()
            SolLayerChange("9926")
        End Sub

        Public Sub SolNumberCommand9927()
            SolLayerChange("9927")
        End Sub

        Public Sub SolNumberCommand9928()
            SolLayerChange("9928")
        End Sub

        Public Sub SolNumberCommand9929()
            SolLayerChange("9929")
        End Sub

        Public Sub SolNumberCommand9930()
            SolLayerChange("9930")
        End Sub

        Public Sub SolNumberCommand9931()
            SolLayerChange("9931")
        End Sub

        Public Sub SolNumberCommand9932()
            SolLayerChange("9932")
        End Sub

        Public Sub SolNumberCommand9933()
            SolLayerChange("9933")
        End Sub

        Public Sub SolNumberCommand9934()
            SolLayerChange("9934")
        End Sub

        ''' <summary>
        ''' Position 175, since 9935 - 9760 = 175.
        ''' </summary>
        Public Sub SolNumberCommand9935()
            SolLayerChange("9935")
        End Sub

        Public Sub SolNumberCommand9936()
            SolLayerChange("9936")
        End Sub

        Public Sub SolNumberCommand9937()
            SolLayerChange("9937")
        End Sub

        Public Sub SolNumberCommand9938()
            SolLayerChange("9938")
        End Sub

        Public Sub SolNumberCommand9939()
            SolLayerChange("9939")
        End Sub

        Public Sub SolNumberCommand9940()
            SolLayerChange("9940")
        End Sub

        Public Sub SolNumberCommand9941()
            SolLayerChange("9941")
        End Sub

        Public Sub SolNumberCommand9942()
            SolLayerChange("9942")
        End Sub

        Public Sub SolNumberCommand9943()
            SolLayerChange("9943")
        End Sub

        Public Sub SolNumberCommand9944()
            SolLayerChange("9944")
        End Sub

        Public Sub SolNumberCommand9945()
            SolLayerChange("9945")
        End Sub

        Public Sub SolNumberCommand9946()
            SolLayerChange("9946")
        End Sub

        Public Sub SolNumberCommand9947()
            SolLayerChange("9947")
        End Sub

        Public Sub SolNumberCommand9948()
            SolLayerChange("9948")
        End Sub

        Public Sub SolNumberCommand9949()
            SolLayerChange("9949")
        End Sub

        ''' <summary>
        ''' Position 190, since 9950 - 9760 = 190. That leaves 49 methods after this one, since 239
        ''' - 190 = 49.
        ''' </summary>
        Public Sub SolNumberCommand9950()
            ' The "99" block holds exactly one hundred methods, 9900 through 9999. This one sits
            ' halfway through it: 9950 - 9900 = 50.
            SolLayerChange("9950")
        End Sub

        Public Sub SolNumberCommand9951()
            SolLayerChange("9951")
        End Sub

        Public Sub SolNumberCommand9952()
            SolLayerChange("9952")
        End Sub

        Public Sub SolNumberCommand9953()
            SolLayerChange("9953")
        End Sub

        Public Sub SolNumberCommand9954()
            SolLayerChange("9954")
        End Sub

        Public Sub SolNumberCommand9955()
            SolLayerChange("9955")
        End Sub

        Public Sub SolNumberCommand9956()
            SolLayerChange("9956")
        End Sub

        Public Sub SolNumberCommand9957()
            SolLayerChange("9957")
        End Sub

        Public Sub SolNumberCommand9958()
            SolLayerChange("9958")
        End Sub

        Public Sub SolNumberCommand9959()
            SolLayerChange("9959")
        End Sub

        ''' <summary>
        ''' Position 200, since 9960 - 9760 = 200.
        ''' </summary>
        Public Sub SolNumberCommand9960()
            SolLayerChange("9960")
        End Sub

        Public Sub SolNumberCommand9961()
            SolLayerChange("9961")
        End Sub

        Public Sub SolNumberCommand9962()
            SolLayerChange("9962")
        End Sub

        Public Sub SolNumberCommand9963()
            SolLayerChange("9963")
        End Sub

        Public Sub SolNumberCommand9964()
            SolLayerChange("9964")
        End Sub

        Public Sub SolNumberCommand9965()
            SolLayerChange("9965")
        End Sub

        Public Sub SolNumberCommand9966()
            SolLayerChange("9966")
        End Sub

        Public Sub SolNumberCommand9967()
            SolLayerChange("9967")
        End Sub

        Public Sub SolNumberCommand9968()
            SolLayerChange("9968")
        End Sub

        Public Sub SolNumberCommand9969()
            SolLayerChange("9969")
        End Sub

        ''' <summary>
        ''' Position 210, since 9970 - 9760 = 210.
        ''' </summary>
        Public Sub SolNumberCommand9970()
            SolLayerChange("9970")
        End Sub

        Public Sub SolNumberCommand9971()
            SolLayerChange("9971")
        End Sub

        Public Sub SolNumberCommand9972()
            SolLayerChange("9972")
        End Sub

        Public Sub SolNumberCommand9973()
            SolLayerChange("9973")
        End Sub

        Public Sub SolNumberCommand9974()
            SolLayerChange("9974")
        End Sub

        ''' <summary>
        ''' Position 215, since 9975 - 9760 = 215.
        ''' </summary>
        Public Sub SolNumberCommand9975()
            SolLayerChange("9975")
        End Sub

        Public Sub SolNumberCommand9976()
            SolLayerChange("9976")
        End Sub

        Public Sub SolNumberCommand9977()
            SolLayerChange("9977")
        End Sub

        Public Sub SolNumberCommand9978()
            SolLayerChange("9978")
        End Sub

        Public Sub SolNumberCommand9979()
            SolLayerChange("9979")
        End Sub

        ''' <summary>
        ''' Position 220, since 9980 - 9760 = 220. The 19 methods after it close the series.
        ''' </summary>
        Public Sub SolNumberCommand9980()
            SolLayerChange("9980")
        End Sub

        Public Sub SolNumberCommand9981()
            SolLayerChange("9981")
        End Sub

        Public Sub SolNumberCommand9982()
            SolLayerChange("9982")
        End Sub

        Public Sub SolNumberCommand9983()
            SolLayerChange("9983")
        End Sub

        Public Sub SolNumberCommand9984()
            SolLayerChange("9984")
        End Sub

        Public Sub SolNumberCommand9985()
            SolLayerChange("9985")
        End Sub

        Public Sub SolNumberCommand9986()
            SolLayerChange("9986")
        End Sub

        Public Sub SolNumberCommand9987()
            SolLayerChange("9987")
        End Sub

        Public Sub SolNumberCommand9988()
            SolLayerChange("9988")
        End Sub

        Public Sub SolNumberCommand9989()
            SolLayerChange("9989")
        End Sub

        ''' <summary>
        ''' This opens the last decade, 9990 through 9999. Its ten methods differ only in the units
        ''' digit of the name and the literal.
        ''' </summary>
        Public Sub SolNumberCommand9990()
            ' Position 230, since 9990 - 9760 = 230. Nine more follow.
            SolLayerChange("9990")
        End Sub

        Public Sub SolNumberCommand9991()
            SolLayerChange("9991")
        End Sub

        Public Sub SolNumberCommand9992()
            SolLayerChange("9992")
        End Sub

        Public Sub SolNumberCommand9993()
            SolLayerChange("9993")
        End Sub

        Public Sub SolNumberCommand9994()
            SolLayerChange("9994")
        End Sub

        Public Sub SolNumberCommand9995()
            SolLayerChange("9995")
        End Sub

        Public Sub SolNumberCommand9996()
            SolLayerChange("9996")
        End Sub

        Public Sub SolNumberCommand9997()
            SolLayerChange("9997")
        End Sub

        ''' <summary>
        ''' Second to last, at position 238, since 9998 - 9760 = 238.
        ''' </summary>
        Public Sub SolNumberCommand9998()
            ' The literal "9998" sorts just before "9999" under ordinal comparison. The two differ
            ' only at the fourth character, where 8 is below 9.
            SolLayerChange("9998")
        End Sub

        ''' <summary>
        ''' Last of the series. Every argument in this file is exactly four characters, and 9999 is
        ''' the highest value of that width.
        ''' </summary>
        Public Sub SolNumberCommand9999()
            ' A following number would be 10000, which has five characters. Written as a string it
            ' would break the ordering match that equal width gives: "10000" sorts before "9761"
            ' because its first character, 1, is below 9.
            SolLayerChange("9999")
        End Sub

    End Class
End Namespace
