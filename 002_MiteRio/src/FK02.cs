/*
 * Declares nested types for FK02: two record structs with an Initialize method that sets every
 * string field to an empty string, and three enums with explicit integer values. Since string
 * fields in a struct default to null, these records hold nulls until Initialize is called.
 */
using System.CodeDom;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;
using DataTable = System.Data.DataTable;
using GrapeCity.Win.Editors;


namespace MiteRio
{
    public sealed partial class FK02
    {
        public struct gtypJigyou_Rec
        {
            public string JIGYOU_CD;
            public string JIGYOU_NM;
            public string JIGYOU_RM;
            public string SOUKO_CD;
            public string SOUKO_RM;
            /// <summary>
            /// Sets all five fields to empty strings, so code reading a fresh record after this
            /// call sees no nulls.
            /// </summary>
            public void Initialize()
            {
                this.JIGYOU_CD = "";
                this.JIGYOU_NM = "";
                this.JIGYOU_RM = "";
                this.SOUKO_CD = "";
                this.SOUKO_RM = "";
            }
        }

        public struct gtypBuka_Rec
        {

            public string BUKA_CD;
            public string BUKA_NM;
            public string BUKA_RM;
            /// <summary>
            /// Shares its name with gtypJigyou_Rec.JIGYOU_CD.
            /// </summary>
            public string JIGYOU_CD;

            public void Initialize()
            {
                this.BUKA_CD = "";
                this.BUKA_RM = "";
                this.BUKA_NM = "";
                this.JIGYOU_CD = "";
            }
        }


        /// <summary>
        /// Values run from 0 to 23 with no gaps, so any int in that range casts to a named member.
        /// </summary>
        public enum FK02Mode
        {
            Toksk = 0,
            Toksk_2 = 1,
            Seqsk = 2,
            Genba = 3,
            Sirsk = 4,
            Sihsk = 5,
            Nounyu = 6,
            Hin = 7,
            Tekiyou = 8,
            Koza = 9,
            Tanto = 10,
            Buka = 11,
            Jigyou = 12,
            Souko = 13,
            TokskBnr = 14,
            SirskBnr = 15,
            HinBnr1 = 16,
            HinBnr2 = 17,
            HinBnr3 = 18,
            SoukoBnr = 19,
            Kaisyu = 20,
            MitTekiyo = 21,
            Hin_Multi = 22,
            Tanpin = 23
        }

        /// <summary>
        /// SiyoAll is 0, so an unset field of this type holds SiyoAll.
        /// </summary>
        public enum FK02Siyokbn
        {
            SiyoAll = 0,
            SiyoOn = 1,
            SiyoOff = 2,
            SiyoOnTeisi = 3
        }

        /// <summary>
        /// Numbering starts at 1, so the default value 0 matches neither named member.
        /// </summary>
        public enum FK02Hin_SyokeihiParam
        {
            Normal = 1, /*通常*/
            Syokeihi = 2 /*消耗品*/
        }


    }

}
