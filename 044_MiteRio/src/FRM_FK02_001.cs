/*
 * Declares private integer enums on the form that give positions for columns of several master and
 * balance tables, each ending with a ColEnd member, plus two enums for the sort key and the sort
 * direction. None of these enums holds state or calls anything.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace MiteRio
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class FRM_FK02_001 : System.Windows.Forms.Form
    {

        #region 固定長部開列挙型

        //取引先取引年度残高テーブル
        private enum enmToksk : int
        {
            /// <summary>
            /// Members count up from zero, so ColEnd here is 5, the number of columns before it.
            /// </summary>
            Cd = 0,
            Nm1,
            Nm2,
            Adr1,
            Adr2,
            ColEnd
        }

        //支払先取引年度残高テーブル
        private enum enmSihsk : int
        {
            Cd = 0,
            Nm1,
            Nm2,
            ColEnd
        }

        //仕入先通常取引年度残高テーブル
        private enum enmSirsk : int
        {
            Cd = 0,
            Nm1,
            Nm2,
            ColEnd
        }

        //精算先通常取引年度残高テーブル
        private enum enmSeqsk : int
        {
            Cd = 0,
            Nm1,
            Nm2,
            ColEnd
        }

        //納入先通常取引年度残高テーブル
        private enum enmNounyu : int
        {
            Cd = 0,
            Nm1,
            Nm2,
            ColEnd
        }

        //摘要マスタ
        private enum enmTeki : int
        {
            /// <summary>
            /// ColEnd is 2 here, one past Nm.
            /// </summary>
            Cd = 0,
            Nm,
            ColEnd
        }

        //口座マスタ
        private enum enmKoza : int
        {
            /// <summary>
            /// ColEnd is 4 here, after four columns.
            /// </summary>
            Cd = 0,
            Nm,
            KozaSyuNm,
            Kanameigi,
            ColEnd
        }

        #endregion

        /// <summary>
        /// 並び順用ソート種別
        /// </summary>
        private enum enmSort : int {
            /// <summary>
            /// With no values given, Cd is 0 and Km is 1.
            /// </summary>
            Cd,
            Km
        }

        /// <summary>
        /// ソート種別
        /// </summary>
        private enum enmSortType : int {
            /// <summary>
            /// Asc is 0 and Desc is 1.
            /// </summary>
            Asc,
            Desc
        }
    }
}
