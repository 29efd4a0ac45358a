/*
 * Appends timestamped lines to a log file, chosen by day of month, next to the executable, and
 * reads the last lines of today's file back. WriteTraceLog picks the file by the two-digit day, so
 * file names repeat every month, and each write deletes tomorrow's file so that slot starts empty
 * when its day comes. Tail finds the start of the last N lines by scanning today's file backwards
 * for newline bytes.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Text;

public class LogFile
{
    public void WriteTraceLog(string msg)
    {
        WriteTraceLog(msg, null);
    }

    public void WriteTraceLog(string msg, Exception ex)
    {
        try
        {
            DateTime dtos = DateTime.Now;

            string path = AppDomain.CurrentDomain.BaseDirectory + "Log";
            Directory.CreateDirectory(path);

            // An executable App.exe writing on the 14th uses Log\App14.log and deletes
            // Log\App15.log; on the 31st, AddDays(1) gives "01".
            String fn = path + @"\" + Path.GetFileNameWithoutExtension(
                Application.ExecutablePath) + dtos.ToString("dd") + ".log";

            File.Delete(path + @"\" + Path.GetFileNameWithoutExtension(
                Application.ExecutablePath) + dtos.AddDays(1).ToString("dd") + ".log");

            // Each line is "yyyy/MM/dd HH:mm:ss.fff,message", with " ex=" and the exception text
            // appended when an exception is given. Every I/O failure is swallowed, so logging
            // never throws to the caller.
            string data = dtos.ToString("yyyy/MM/dd HH:mm:ss.fff") + "," + msg;
            if (ex != null)
            {
                data += " ex=" + ex.ToString();
            }

            //ログファイル作成
            StreamWriter sw = null;
            try
            {
                sw = new StreamWriter(
                    fn,
                    true, // 追加モード
                    System.Text.Encoding.GetEncoding("Shift-JIS") //ファイルのエンコードを指定
                );

                sw.WriteLine(data);
            }
            catch { }
            finally
            {
                if (sw != null) sw.Close();
            }
        }
        catch { }
    }


    public string Tail(int lines = 1, string encoding = "Shift-JIS")
    {
        int BUFFER_SIZE = 32;
        int index;
        int used;
        int pos;
        int count = 0;
        byte[] buffer = new byte[BUFFER_SIZE];
        bool isLastLineBreaked = true;
        bool isComplete = false;

        DateTime dtos = DateTime.Now;

        string path = AppDomain.CurrentDomain.BaseDirectory + "Log";

        // FileShare.ReadWrite lets this read go ahead while WriteTraceLog has the file open for
        // appending. A missing file for today throws FileNotFoundException.
        using (var stream = new FileStream(
            path + @"\" + Path.GetFileNameWithoutExtension(
            Application.ExecutablePath) + dtos.ToString("dd") + ".log",
            FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
        {
            for (index = 0; ; index++)
            {
                // Chunk k runs from used bytes before the end up to k*32 bytes before the end, so
                // readsize is at most 32 and is smaller only for a last, partial chunk.
                used = Math.Min((int)stream.Length, (index + 1) * BUFFER_SIZE);
                pos = 0;

                // Running past the start of the file means fewer newlines than lines were found.
                // The loop then stops and the seek below returns the whole file, except for an
                // empty file, which throws.
                if (stream.Length <= index * BUFFER_SIZE)
                {
                    if (count > 0 || stream.Length > 0)
                    {
                        break;
                    }
                    throw new System.ArgumentOutOfRangeException("NOT FOUND DATA");
                }

                stream.Seek(-used, System.IO.SeekOrigin.End);
                int readsize = used - BUFFER_SIZE * index;
                int read = 0;
                while (read < readsize)
                {
                    read += stream.Read(buffer, read, readsize - read);
                }

                for (int i = readsize - 1; i >= 0; i--)
                {
                    if (buffer[i] == '\n')
                    {
                        // A newline that is the very last byte of the file ends the final line
                        // rather than starting a new one, so it is not counted.
                        if (!isLastLineBreaked || i != readsize - 1)
                        {
                            if (++count == lines)
                            {
                                // pos is the offset within the current chunk just after the
                                // newline. For "a\nb\nc\n" with lines = 1, the final newline is
                                // skipped and the one at index 3 is counted, so the seek below
                                // lands at "c\n".
                                pos = i + 1;
                                isComplete = true;
                                break;
                            }
                        }
                    }
                }
                isLastLineBreaked = false;
                if (isComplete) break;
            }

            stream.Seek(-used + pos, System.IO.SeekOrigin.End);
            using (var reader = new StreamReader(stream, Encoding.GetEncoding(encoding)))
            {
                return reader.ReadToEnd();
            }
        }
    }
}
