/*
 * Returns the current local system time as text, using the culture's long time pattern (with
 * seconds) or its short pattern (without). The class keeps no state, so every instance gives the
 * same result.
 */
namespace TimeComponentNS
{
   using System;
   
   //This is the namespace of our time component
   //and it'll be the same for all components in our
   //assembly
   public class TimeComponent
   {
      public TimeComponent()
      {
      }
      
      // this function returns the current system time
      // without seconds if the Showseconds parameter is false
      // and with seconds if the Showsecond parameter is true 
      public string GetTime(bool ShowSeconds)
      {
         //if Showseconds parameter is true
         if (ShowSeconds)
         {
            //return the time in long format
            //with seconds
            return DateTime.Now.ToLongTimeString();
         }
         else
         {
            //return the time in short format
            //without seconds
            return DateTime.Now.ToShortTimeString();
         }
      }
   }
}
