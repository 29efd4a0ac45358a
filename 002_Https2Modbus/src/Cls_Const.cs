/*
 * Holds one static readonly date that is fixed when the type is first used.
 */
using System;

class Cls_Const
{
    //日付未設定を表す値（DateTime.MinValueとは別）
    public static readonly DateTime DATE_NULL = new DateTime(1900, 1, 1);
}
