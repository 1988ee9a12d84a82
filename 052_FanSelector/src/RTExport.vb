''' <summary>
''' Holds export data as two serializable classes made only of fields. Projet carries a name, a
''' comment and a link, and owns one Description_CTA created with it. Description_CTA carries
''' numeric settings, each starting from the value set here. There are no methods, so callers fill
''' an export by setting these public fields after construction, and any field left alone keeps its
''' initial value.
''' </summary>
Public Class RTExport
    <Serializable()> Public Class Projet
        Public Name As String = "ElteDor"
        Public Comment As String = ""
        Public Lien As String = "http://www.fanvendor.example/"
        ''' <summary>
        ''' Created with each Projet, so a new instance never has a Nothing description, though the
        ''' public field can still be reassigned.
        ''' </summary>
        Public Description_CTA As New RTExport.Description_CTA
    End Class

    <Serializable()> Public Class Description_CTA
        Public Index As Integer = 1
        Public Name As String = ""
        Public Usage As Integer = 1
        Public Type_Systeme As Integer = 2
        Public Type_SystHygro As Integer = 2
        Public Type_Ventilation_Macanique As Integer = 0
        Public Niveau_Pression As Integer = 0

        ''' <summary>
        ''' Every field from here to T_int_bp_ete starts at -1, unlike the group above, whose
        ''' defaults are 0, 1 or 2.
        ''' </summary>
        Public Type_Echangeur As Integer = -1
        Public Type_Echangeur_Detaille As Integer = -1
        Public Certificat_Efficacite_Echangeur As Integer = -1
        Public Epsilon As Integer = -1
        Public UA As Integer = -1
        Public Is_ByPass As Integer = -1
        Public T_ext_bp_hiver As Integer = -1
        Public T_int_bp_hiver As Integer = -1
        Public T_ext_bp_ete As Integer = -1
        Public T_int_bp_ete As Integer = -1

        Public Pvent_base_souf As Integer = -1
        Public Pvent_pointe_souf As Integer = -1
        ''' <summary>
        ''' In this group only the return-side base and peak values are Double. The rest are
        ''' Integer, so only these two can hold fractions.
        ''' </summary>
        Public Pvent_base_rep As Double = -1
        Public Pvent_pointe_rep As Double = -1
        Public Pvent_souf_occ As Integer = -1
        Public Pvent_souf_inocc As Integer = -1
        Public Pvent_rep_occ As Integer = -1
        Public Pvent_rep_inocc As Integer = -1

        Public P_elec_ech As Integer = -1
        Public Optimise As Integer = 0

        Public Cdep_type As Integer = 3
        Public Cdep_vale As Integer = 1
        Public smea As Double = 0

        ''' <summary>
        ''' This group splits the same way: the return base and peak flows are Double, and the
        ''' supply base and peak start at 1, not -1.
        ''' </summary>
        Public Q_base_rep As Double = -1
        Public Q_pointe_rep As Double = -1
        Public Q_base_souf As Integer = 1
        Public Q_pointe_souf As Integer = 1
        Public Q_occ_rep As Integer = -1
        Public Q_inocc_rep As Integer = -1
        Public Q_occ_souf As Integer = -1
        Public Q_inocc_souf As Integer = -1
    End Class
End Class
