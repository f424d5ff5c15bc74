Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

        ' ===================== 6785 =====================
        <CommandMethod("6785", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6785()
            ' The command name in the attribute, the number in the method name and the string
            ' passed here must all be the same number. If they differ, typing one code switches to
            ' a different layer with no error. Every command in this block follows that rule.
            SolLayerChange("6785")
        End Sub

        ' ===================== 6786 =====================
        <CommandMethod("6786", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6786()
            ' Each command name must be registered only once in the add-in. When adding or copying
            ' a block, change all three occurrences of the number together.
            SolLayerChange("6786")
        End Sub

        ' ===================== 6787 =====================
        <CommandMethod("6787", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6787()
            ' With CommandFlags.UsePickSet, objects the user selected before typing the code stay
            ' available as the implied selection instead of being cleared when the command starts,
            ' so SolLayerChange can act on that pick-first set.
            SolLayerChange("6787")
        End Sub

        ' ===================== 6788 =====================
        <CommandMethod("6788", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6788()
            SolLayerChange("6788")
        End Sub

        ' ===================== 6789 =====================
        <CommandMethod("6789", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6789()
            ' The command name is matched as it was typed, so an all-digit name such as this one
            ' works as a command at the command line. The method name plays no part in that
            ' lookup.
            SolLayerChange("6789")
        End Sub

        ' ===================== 6790 =====================
        <CommandMethod("6790", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6790()
            SolLayerChange("6790")
        End Sub

        ' ===================== 6791 =====================
        <CommandMethod("6791", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6791()
            ' The string handed to SolLayerChange is a fixed literal. Renaming the method or
            ' editing only the attribute leaves this argument unchanged, which is how the three
            ' copies of the number drift apart.
            SolLayerChange("6791")
        End Sub

        ' ===================== 6792 =====================
        <CommandMethod("6792", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6792()
            SolLayerChange("6792")
        End Sub

        ' ===================== 6793 =====================
        <CommandMethod("6793", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6793()
            ' Command methods take no parameters, so the number has to be hard-coded here. The
            ' method cannot read which name it was started under.
            SolLayerChange("6793")
        End Sub

        ' ===================== 6794 =====================
        <CommandMethod("6794", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6794()
            SolLayerChange("6794")
        End Sub

        ' ===================== 6795 =====================
        <CommandMethod("6795", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6795()
            ' Because these are instance methods on the class, AutoCAD creates an instance of
            ' SolCADNumCommand per document to run them. Any instance state that SolLayerChange
            ' uses is therefore kept separate for each open drawing.
            SolLayerChange("6795")
        End Sub

        ' ===================== 6796 =====================
        <CommandMethod("6796", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6796()
            SolLayerChange("6796")
        End Sub

        ' ===================== 6797 =====================
        <CommandMethod("6797", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6797()
            SolLayerChange("6797")
        End Sub

        ' ===================== 6798 =====================
        <CommandMethod("6798", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6798()
            ' There is no Try block in any of these methods. An exception raised by SolLayerChange
            ' propagates straight back to AutoCAD's command dispatcher.
            SolLayerChange("6798")
        End Sub

        ' ===================== 6799 =====================
        <CommandMethod("6799", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6799()
            SolLayerChange("6799")
        End Sub

        ' ===================== 6800 =====================
        <CommandMethod("6800", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6800()
            SolLayerChange("6800")
        End Sub

        ' ===================== 6801 =====================
        <CommandMethod("6801", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6801()
            ' Worked check for this block: 6801 − 6785 + 1 = 17, so this should be the seventeenth
            ' method in the file. Counting the methods and comparing with that figure shows
            ' whether one has been dropped or doubled.
            SolLayerChange("6801")
        End Sub

        ' ===================== 6802 =====================
        <CommandMethod("6802", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6802()
            SolLayerChange("6802")
        End Sub

        ' ===================== 6803 =====================
        <CommandMethod("6803", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6803()
            SolLayerChange("6803")
        End Sub

        ' ===================== 6804 =====================
        <CommandMethod("6804", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6804()
            SolLayerChange("6804")
        End Sub

        ' ===================== 6805 =====================
        <CommandMethod("6805", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6805()
            SolLayerChange("6805")
        End Sub

        ' ===================== 6806 =====================
        <CommandMethod("6806", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6806()
            SolLayerChange("6806")
        End Sub

        ' ===================== 6807 =====================
        <CommandMethod("6807", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6807()
            ' The order of the methods in the file does not affect registration, because AutoCAD
            ' reads the CommandMethod attributes by reflection. Keeping them in ascending order
            ' only makes gaps and duplicates easy to spot.
            SolLayerChange("6807")
        End Sub

        ' ===================== 6808 =====================
        <CommandMethod("6808", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6808()
            SolLayerChange("6808")
        End Sub

        ' ===================== 6809 =====================
        <CommandMethod("6809", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6809()
            SolLayerChange("6809")
        End Sub

        ' ===================== 6810 =====================
        <CommandMethod("6810", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6810()
            SolLayerChange("6810")
        End Sub

        ' ===================== 6811 =====================
        <CommandMethod("6811", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6811()
            SolLayerChange("6811")
        End Sub

        ' ===================== 6812 =====================
        <CommandMethod("6812", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6812()
            SolLayerChange("6812")
        End Sub

        ' ===================== 6813 =====================
        <CommandMethod("6813", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6813()
            SolLayerChange("6813")
        End Sub

        ' ===================== 6814 =====================
        <CommandMethod("6814", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6814()
            SolLayerChange("6814")
        End Sub

        ' ===================== 6815 =====================
        <CommandMethod("6815", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6815()
            SolLayerChange("6815")
        End Sub

        ' ===================== 6816 =====================
        <CommandMethod("6816", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6816()
            ' The banner comment above each method carries the same number too. It is the easiest
            ' place to search for when locating a code.
            SolLayerChange("6816")
        End Sub

        ' ===================== 6817 =====================
        <CommandMethod("6817", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6817()
            SolLayerChange("6817")
        End Sub

        ' ===================== 6818 =====================
        <CommandMethod("6818", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6818()
            SolLayerChange("6818")
        End Sub

        ' ===================== 6819 =====================
        <CommandMethod("6819", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6819()
            SolLayerChange("6819")
        End Sub

        ' ===================== 6820 =====================
        <CommandMethod("6820", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6820()
            SolLayerChange("6820")
        End Sub

        ' ===================== 6821 =====================
        <CommandMethod("6821", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6821()
            SolLayerChange("6821")
        End Sub

        ' ===================== 6822 =====================
        <CommandMethod("6822", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6822()
            SolLayerChange("6822")
        End Sub

        ' ===================== 6823 =====================
        <CommandMethod("6823", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6823()
            SolLayerChange("6823")
        End Sub

        ' ===================== 6824 =====================
        <CommandMethod("6824", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6824()
            SolLayerChange("6824")
        End Sub

        ' ===================== 6825 =====================
        <CommandMethod("6825", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6825()
            ' Worked check: 6825 − 6785 + 1 = 41, so this is method 41 of the block.
            SolLayerChange("6825")
        End Sub

        ' ===================== 6826 =====================
        <CommandMethod("6826", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6826()
            SolLayerChange("6826")
        End Sub

        ' ===================== 6827 =====================
        <CommandMethod("6827", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6827()
            SolLayerChange("6827")
        End Sub

        ' ===================== 6828 =====================
        <CommandMethod("6828", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6828()
            SolLayerChange("6828")
        End Sub

        ' ===================== 6829 =====================
        <CommandMethod("6829", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6829()
            SolLayerChange("6829")
        End Sub

        ' ===================== 6830 =====================
        <CommandMethod("6830", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6830()
            SolLayerChange("6830")
        End Sub

        ' ===================== 6831 =====================
        <CommandMethod("6831", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6831()
            SolLayerChange("6831")
        End Sub

        ' ===================== 6832 =====================
        <CommandMethod("6832", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6832()
            SolLayerChange("6832")
        End Sub

        ' ===================== 6833 =====================
        <CommandMethod("6833", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6833()
            SolLayerChange("6833")
        End Sub

        ' ===================== 6834 =====================
        <CommandMethod("6834", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6834()
            SolLayerChange("6834")
        End Sub

        ' ===================== 6835 =====================
        <CommandMethod("6835", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6835()
            SolLayerChange("6835")
        End Sub

        ' ===================== 6836 =====================
        <CommandMethod("6836", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6836()
            ' Each method is a single call that returns nothing. Whatever effect the command has
            ' comes from SolLayerChange, and nothing is passed back to AutoCAD here.
            SolLayerChange("6836")
        End Sub

        ' ===================== 6837 =====================
        <CommandMethod("6837", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6837()
            SolLayerChange("6837")
        End Sub

        ' ===================== 6838 =====================
        <CommandMethod("6838", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6838()
            SolLayerChange("6838")
        End Sub

        ' ===================== 6839 =====================
        <CommandMethod("6839", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6839()
            SolLayerChange("6839")
        End Sub

        ' ===================== 6840 =====================
        <CommandMethod("6840", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6840()
            SolLayerChange("6840")
        End Sub

        ' ===================== 6841 =====================
        <CommandMethod("6841", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6841()
            SolLayerChange("6841")
        End Sub

        ' ===================== 6842 =====================
        <CommandMethod("6842", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6842()
            SolLayerChange("6842")
        End Sub

        ' ===================== 6843 =====================
        <CommandMethod("6843", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6843()
            SolLayerChange("6843")
        End Sub

        ' ===================== 6844 =====================
        <CommandMethod("6844", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6844()
            SolLayerChange("6844")
        End Sub

        ' ===================== 6845 =====================
        <CommandMethod("6845", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6845()
            ' Worked check: 6845 − 6785 + 1 = 61, so this is method 61. 6850 then follows five
            ' methods later as method 66.
            SolLayerChange("6845")
        End Sub

        ' ===================== 6846 =====================
        <CommandMethod("6846", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6846()
            SolLayerChange("6846")
        End Sub

        ' ===================== 6847 =====================
        <CommandMethod("6847", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6847()
            SolLayerChange("6847")
        End Sub

        ' ===================== 6848 =====================
        <CommandMethod("6848", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6848()
            SolLayerChange("6848")
        End Sub

        ' ===================== 6849 =====================
        <CommandMethod("6849", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6849()
            SolLayerChange("6849")
        End Sub

        ' ===================== 6850 =====================
        <CommandMethod("6850", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6850()
            ' The block has no gaps: every number from 6785 up to this one is registered. Skipping
            ' a number leaves that code unrecognised at the command line.
            SolLayerChange("6850")
        End Sub

        ' ===================== 6851 =====================
        <CommandMethod("6851", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6851()
            SolLayerChange("6851")
        End Sub

        ' ===================== 6852 =====================
        <CommandMethod("6852", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6852()
            SolLayerChange("6852")
        End Sub

        ' ===================== 6853 =====================
        <CommandMethod("6853", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6853()
            SolLayerChange("6853")
        End Sub

        ' ===================== 6854 =====================
        <CommandMethod("6854", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6854()
            SolLayerChange("6854")
        End Sub

        ' ===================== 6855 =====================
        <CommandMethod("6855", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6855()
            ' Worked check: 6855 − 6785 + 1 = 71. If a search for the banner of this code lands on
            ' a method in a different position, a block has been removed or pasted twice.
            SolLayerChange("6855")
        End Sub

        ' ===================== 6856 =====================
        <CommandMethod("6856", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6856()
            SolLayerChange("6856")
        End Sub

        ' ===================== 6857 =====================
        <CommandMethod("6857", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6857()
            SolLayerChange("6857")
        End Sub

        ' ===================== 6858 =====================
        <CommandMethod("6858", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6858()
            SolLayerChange("6858")
        End Sub

        ' ===================== 6859 =====================
        <CommandMethod("6859", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6859()
            SolLayerChange("6859")
        End Sub

        ' ===================== 6860 =====================
        <CommandMethod("6860", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6860()
            SolLayerChange("6860")
        End Sub

        ' ===================== 6861 =====================
        <CommandMethod("6861", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6861()
            SolLayerChange("6861")
        End Sub

        ' ===================== 6862 =====================
        <CommandMethod("6862", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6862()
            SolLayerChange("6862")
        End Sub

        ' ===================== 6863 =====================
        <CommandMethod("6863", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6863()
            SolLayerChange("6863")
        End Sub

        ' ===================== 6864 =====================
        <CommandMethod("6864", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6864()
            SolLayerChange("6864")
        End Sub

        ' ===================== 6865 =====================
        <CommandMethod("6865", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6865()
            SolLayerChange("6865")
        End Sub

        ' ===================== 6866 =====================
        <CommandMethod("6866", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6866()
            SolLayerChange("6866")
        End Sub

        ' ===================== 6867 =====================
        <CommandMethod("6867", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6867()
            ' The argument is the same four-digit text as the command name, with no padding or
            ' prefix. SolLayerChange therefore receives exactly the code the user typed.
            SolLayerChange("6867")
        End Sub

        ' ===================== 6868 =====================
        <CommandMethod("6868", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6868()
            SolLayerChange("6868")
        End Sub

        ' ===================== 6869 =====================
        <CommandMethod("6869", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6869()
            SolLayerChange("6869")
        End Sub

        ' ===================== 6870 =====================
        <CommandMethod("6870", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6870()
            SolLayerChange("6870")
        End Sub

        ' ===================== 6871 =====================
        <CommandMethod("6871", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6871()
            SolLayerChange("6871")
        End Sub

        ' ===================== 6872 =====================
        <CommandMethod("6872", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6872()
            SolLayerChange("6872")
        End Sub

        ' ===================== 6873 =====================
        <CommandMethod("6873", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6873()
            SolLayerChange("6873")
        End Sub

        ' ===================== 6874 =====================
        <CommandMethod("6874", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6874()
            SolLayerChange("6874")
        End Sub

        ' ===================== 6875 =====================
        <CommandMethod("6875", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6875()
            SolLayerChange("6875")
        End Sub

        ' ===================== 6876 =====================
        <CommandMethod("6876", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6876()
            SolLayerChange("6876")
        End Sub

        ' ===================== 6877 =====================
        <CommandMethod("6877", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6877()
            SolLayerChange("6877")
        End Sub

        ' ===================== 6878 =====================
        <CommandMethod("6878", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6878()
            SolLayerChange("6878")
        End Sub

        ' ===================== 6879 =====================
        <CommandMethod("6879", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6879()
            SolLayerChange("6879")
        End Sub

        ' ===================== 6880 =====================
        <CommandMethod("6880", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6880()
            ' Worked check: 6880 − 6785 + 1 = 96, so this is method 96 of the block.
            SolLayerChange("6880")
        End Sub

        ' ===================== 6881 =====================
        <CommandMethod("6881", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6881()
            SolLayerChange("6881")
        End Sub

        ' ===================== 6882 =====================
        <CommandMethod("6882", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6882()
            SolLayerChange("6882")
        End Sub

        ' ===================== 6883 =====================
        <CommandMethod("6883", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6883()
            SolLayerChange("6883")
        End Sub

        ' ===================== 6884 =====================
        <CommandMethod("6884", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6884()
            SolLayerChange("6884")
        End Sub

        ' ===================== 6885 =====================
        <CommandMethod("6885", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6885()
            SolLayerChange("6885")
        End Sub

        ' ===================== 6886 =====================
        <CommandMethod("6886", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6886()
            SolLayerChange("6886")
        End Sub

        ' ===================== 6887 =====================
        <CommandMethod("6887", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6887()
            SolLayerChange("6887")
        End Sub

        ' ===================== 6888 =====================
        <CommandMethod("6888", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6888()
            SolLayerChange("6888")
        End Sub

        ' ===================== 6889 =====================
        <CommandMethod("6889", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6889()
            SolLayerChange("6889")
        End Sub

        ' ===================== 6890 =====================
        <CommandMethod("6890", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6890()
            SolLayerChange("6890")
        End Sub

        ' ===================== 6891 =====================
        <CommandMethod("6891", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6891()
            SolLayerChange("6891")
        End Sub

        ' ===================== 6892 =====================
        <CommandMethod("6892", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6892()
            ' Because UsePickSet is set on every command in this block, each code behaves the same
            ' way with respect to a prior selection. A new code added without the flag would lose
            ' the user's pre-selected objects.
            SolLayerChange("6892")
        End Sub

        ' ===================== 6893 =====================
        <CommandMethod("6893", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6893()
            SolLayerChange("6893")
        End Sub

        ' ===================== 6894 =====================
        <CommandMethod("6894", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6894()
            SolLayerChange("6894")
        End Sub

        ' ===================== 6895 =====================
        <CommandMethod("6895", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6895()
            SolLayerChange("6895")
        End Sub

        ' ===================== 6896 =====================
        <CommandMethod("6896", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6896()
            SolLayerChange("6896")
        End Sub

        ' ===================== 6897 =====================
        <CommandMethod("6897", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6897()
            SolLayerChange("6897")
        End Sub

        ' ===================== 6898 =====================
        <CommandMethod("6898", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6898()
            SolLayerChange("6898")
        End Sub

        ' ===================== 6899 =====================
        <CommandMethod("6899", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6899()
            SolLayerChange("6899")
        End Sub

        ' ===================== 6900 =====================
        <CommandMethod("6900", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6900()
            ' Worked check: 6900 − 6785 + 1 = 116. That leaves 22 more methods up to 6922, which
            ' matches the 138 total.
            SolLayerChange("6900")
        End Sub

        ' ===================== 6901 =====================
        <CommandMethod("6901", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6901()
            SolLayerChange("6901")
        End Sub

        ' ===================== 6902 =====================
        <CommandMethod("6902", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6902()
            SolLayerChange("6902")
        End Sub

        ' ===================== 6903 =====================
        <CommandMethod("6903", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6903()
            SolLayerChange("6903")
        End Sub

        ' ===================== 6904 =====================
        <CommandMethod("6904", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6904()
            SolLayerChange("6904")
        End Sub

        ' ===================== 6905 =====================
        <CommandMethod("6905", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6905()
            SolLayerChange("6905")
        End Sub

        ' ===================== 6906 =====================
        <CommandMethod("6906", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6906()
            SolLayerChange("6906")
        End Sub

        ' ===================== 6907 =====================
        <CommandMethod("6907", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6907()
            SolLayerChange("6907")
        End Sub

        ' ===================== 6908 =====================
        <CommandMethod("6908", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6908()
            SolLayerChange("6908")
        End Sub

        ' ===================== 6909 =====================
        <CommandMethod("6909", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6909()
            ' A method copied in from another block of codes must also have its method name
            ' changed. Two methods with the same name in SolCADNumCommand would not compile.
            SolLayerChange("6909")
        End Sub

        ' ===================== 6910 =====================
        <CommandMethod("6910", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6910()
            SolLayerChange("6910")
        End Sub

        ' ===================== 6911 =====================
        <CommandMethod("6911", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6911()
            SolLayerChange("6911")
        End Sub

        ' ===================== 6912 =====================
        <CommandMethod("6912", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6912()
            SolLayerChange("6912")
        End Sub

        ' ===================== 6913 =====================
        <CommandMethod("6913", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6913()
            SolLayerChange("6913")
        End Sub

        ' ===================== 6914 =====================
        <CommandMethod("6914", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6914()
            SolLayerChange("6914")
        End Sub

        ' ===================== 6915 =====================
        <CommandMethod("6915", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6915()
            SolLayerChange("6915")
        End Sub

        ' ===================== 6916 =====================
        <CommandMethod("6916", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6916()
            ' Worked check: 6916 − 6785 + 1 = 132, so this is method 132 of the block.
            SolLayerChange("6916")
        End Sub

        ' ===================== 6917 =====================
        <CommandMethod("6917", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6917()
            SolLayerChange("6917")
        End Sub

        ' ===================== 6918 =====================
        <CommandMethod("6918", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6918()
            SolLayerChange("6918")
        End Sub

        ' ===================== 6919 =====================
        <CommandMethod("6919", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6919()
            SolLayerChange("6919")
        End Sub

        ' ===================== 6920 =====================
        <CommandMethod("6920", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6920()
            SolLayerChange("6920")
        End Sub

        ' ===================== 6921 =====================
        <CommandMethod("6921", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6921()
            ' This is the next-to-last method of the block. Worked check: 6921 − 6785 + 1 = 137,
            ' so only 6922 follows it.
            SolLayerChange("6921")
        End Sub

        ' ===================== 6922 =====================
        <CommandMethod("6922", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6922()
            ' This is the top of the range. 6922 − 6785 + 1 gives 138 commands in this block. A
            ' new code needs its own attribute, method and matching string, like the ones above.
            SolLayerChange("6922")
        End Sub

    End Class
End Namespace
