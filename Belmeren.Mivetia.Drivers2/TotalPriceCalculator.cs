/*
 * Supplies a grid summary that adds decimal column values, skipping records whose DriverSales item
 * has IsSummury set. The grid calls BeginCalculation to clear the running _total, Aggregate once
 * per record to add to it, and EndCalculation to return it, so the field carries state only within
 * one calculation.
 */
using Infragistics.Windows.DataPresenter;

using System;
using System.Globalization;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// TotalPriceSummaryを集計するクラスです。
    /// </summary>
    public class TotalPriceCalculator : SummaryCalculator
    {
        private decimal _total;
        private CultureInfo _provider;

        /// <summary>
        /// 新しいインスタンスを初期化します。
        /// </summary>
        public TotalPriceCalculator()
        {
            this._provider = CultureInfo.CurrentCulture;
        }

        /// <summary>
        /// 計算機の説明の取得
        /// </summary>
        public override string Description
        {
            get { return "金額の合計"; }
        }

        /// <summary>
        /// 計算機の名前の取得
        /// </summary>
        public override string Name
        {
            get { return "TotalPrice"; }
        }

        /// <summary>
        /// 前もって計算された値を取得する
        /// </summary>
        /// <param name="dataValue">集計される値</param>
        /// <param name="summaryResult">集計結果</param>
        /// <param name="record">レコード</param>
        public override void Aggregate( object dataValue, SummaryResult summaryResult, Record record )
        {
            // ゼロは無視します。
            if ( object.Equals( dataValue, decimal.Zero ) ) return;

            // NULLは無視します。
            if ( dataValue != null )
            {
                // Only DataRecord instances are considered; any other record type adds nothing.
                DataRecord dr = record as DataRecord;
                if ( dr != null )
                {
                    DriverSales slips = dr.DataItem as DriverSales;
                    // Rows whose item has IsSummury set are skipped; for a normal row holding
                    // 1200, the total grows by 1200. The cast relies on the value being a decimal,
                    // the only type CanProcessDataType accepts.
                    if ( ( slips.IsSummury == false ) && ( dataValue != null ) ) _total += ( decimal )dataValue;
                }
            }
        }

        /// <summary>
        /// 新規計算の開始前に初期化する
        /// </summary>
        /// <param name="summaryResult">集計結果</param>
        public override void BeginCalculation( SummaryResult summaryResult )
        {
            // Reset at the start of each calculation, since the same instance may be reused for
            // later ones.
            this._total = 0;
        }

        /// <summary>
        /// 集計関数がデータ型を処理できるかどうか
        /// </summary>
        /// <param name="dataType">データ型</param>
        /// <returns>データ型を処理できるかどうかを示す値。</returns>
        public override bool CanProcessDataType( Type dataType )
        {
            return dataType == typeof( System.Decimal );
        }

        /// <summary>
        /// 集計結果を確定する
        /// </summary>
        /// <param name="summaryResult">集計結果</param>
        public override object EndCalculation( SummaryResult summaryResult )
        {
            // A zero total is returned as the int 0, and any other total as the decimal itself.
            return ( this._total == decimal.Zero ) ? 0 : this._total;
        }
    }
}
