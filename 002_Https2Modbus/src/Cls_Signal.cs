/*
 * Data holder for one signal row; cid and the four ckey entries start empty, not null.
 */
using System;

public class Cls_Signal
{
    public int no;      //信号No
    public int flg;     //有効/無効
    public int sid;     //連番
    public int type;    //データ形式
    public string cid = "";
    public string[] ckey = new string[] { "", "", "", "" };
}
