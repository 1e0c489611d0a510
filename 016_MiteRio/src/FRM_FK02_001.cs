/*
 * Declares nested enums inside a partial form class, numbered from zero, most ending in ColEnd,
 * whose value equals the count of members before it.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using GrapeCity.Win.Editors;
using System.Data.OleDb;

namespace MiteRio
{
    public partial class FRM_FK02_001 : System.Windows.Forms.Form
    {
        /// <summary>
        /// Cd through Adr2 take 0 to 4, so ColEnd is 5.
        /// </summary>
        enum enmToksk {
            Cd
            , Nm1
            , Nm2
            , Adr1
            , Adr2
            , ColEnd
        }

        /// <summary>
        /// ColEnd is 3 here and in enmNounyu, enmSihsk and enmSeqsk.
        /// </summary>
        enum enmSirsk {
            Cd
            , Nm1
            , Nm2
            , ColEnd
        }

        enum enmNounyu {
            Cd
            , Nm1
            , Nm2
            , ColEnd
        }

        enum enmSihsk { 
            Cd
            , Nm1
            , Nm2
            , ColEnd
        }

        /// <summary>
        /// ColEnd is 2.
        /// </summary>
        enum enmTeki { 
            Cd
            , Nm
            , ColEnd
        }

        /// <summary>
        /// Has no ColEnd.
        /// </summary>
        enum enmSort { 
            Cd
            , Km
        }

        enum enmSeqsk {
            Cd
            , Nm1
            , Nm2
            , ColEnd
        }

        /// <summary>
        /// Asc is 0 and Desc is 1.
        /// </summary>
        enum enmSortType { 
            //昇順
            Asc
            //降順
            , Desc }
    }
}
