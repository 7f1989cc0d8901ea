/*
 * Reads an event time stored at bytes 12–15 of a file as a big-endian count of seconds since the
 * start of 1980. getEventTime reverses those four bytes, converts them and adds the 1970-to-1980
 * offset, so eventTime holds seconds since the Unix epoch. EventTime then turns that value into a
 * UTC DateTime. Parse returns the base header unchanged; the time is available only through
 * EventTime after Parse has run.
 */
using System;
using System.IO;


namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
   public class PQ3198Event : Parser
   {
      public DateTime EventTime
      {
         get { return UNIX_EPOC.AddSeconds(this.eventTime); }
      }

      // The dateTime of m_Time=0 of the instrument is January 1, 1980 0:00.
      private double TIME_BASE = (DateTime.Parse("1980/01/01 00:00:00") -
                                  DateTime.Parse("1970/01/01 00:00:00")).TotalSeconds;

      // Time from UNIX Epoc Time
      private double eventTime;

      private FileStream fs;
      public static DateTime UNIX_EPOC = new DateTime(1970, 1, 1, 0, 0, 0, 0, System.DateTimeKind.Utc);

      public PQ3198Event(string file,string serial,string model) : base(file,serial,model) { }

      public override CommonHeader Parse() 
       {
           CommonHeader header = base.Parse();
           if (!System.IO.File.Exists(filePath))
              return header;

           //打开文件
           using (this.fs = new System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read))
           {
               byte[] buf = new Byte[64];
               // A file shorter than 16 bytes leaves zeros in the bytes used, which gives the 1980
               // start time.
               fs.Read(buf, 0, 64);

               this.getEventTime(buf);
            }

         return header;
       }

      private void getEventTime(byte[] bufByte)
      {
         byte[] array = new Byte[4] {bufByte[15], bufByte[14], bufByte[13], bufByte[12]};
         // TIME_BASE is 3652 days × 86400 = 315,532,800 seconds, so a stored 0 gives an eventTime
         // of 315,532,800.
         eventTime = TIME_BASE + this.convertByteArrayToUint(array);
      }

      /// <summary>
      /// Builds the value bit by bit from each byte's binary string, with element 0 as the lowest
      /// byte, e.g. {0x01, 0x02, 0, 0} gives 1 + 2 × 256 = 513.
      /// </summary>
      private uint convertByteArrayToUint(byte[] byteArray)
      {
         UInt32 calc = 0x01;
         UInt32 val = 0x00;
         
         for (int i = 0; i < byteArray.Length; i++)
         {
            string buf = Convert.ToString(byteArray[i], 2);

            for (int j = 0; j< 8; j++)
            {
               if(buf.Length - 1 >= j)
               {
                  val += (uint)(UInt32.Parse(buf.Substring(buf.Length - 1 - j, 1)) * calc);
               }

               calc *= 2;
            }

         }

         return val;
      }
   }
}
