/*
 * Holds one point in time as a UTC NodaTime Instant. The constructors turn local .NET DateTime
 * values into UTC. Arithmetic and differences work directly on the instant. Every display or
 * DateTime conversion recomputes the wall-clock time in the system's default Tzdb zone. The
 * Ajouter methods and Maintenant fill a fresh default instance and return it, leaving the receiver
 * unchanged.
 */
using System;
using NodaTime;
using DateTime = System.DateTime;
using Microsoft.VisualBasic;

namespace Ralsaro
{
    public class DateHeure
    {

        private Instant mInstant;

        public DateHeure()
        {
            mInstant = new Instant();
        }

        public DateHeure(int annee, int mois, int jour, int heure, int minute, int seconde)
        {
            mInstant = new Instant();
            // The DateTime built here has unspecified kind, so ToUniversalTime reads it as
            // machine-local time before converting it.
            mInstant = Instant.FromDateTimeUtc(new DateTime(annee, mois, jour, heure, minute, seconde).ToUniversalTime());
        }

        public DateHeure(DateTime dt)
        {
            mInstant = new Instant();
            mInstant = Instant.FromDateTimeUtc(dt.ToUniversalTime());
        }

        public long UnixTimeStamp
        {
            // Ticks are 100 ns, so dividing by 1E7 gives seconds; Floor rounds toward the past, so
            // -5,000,000 ticks gives -1, not 0.
            get { return checked((long)Math.Floor(mInstant.ToUnixTimeTicks() / 1E7)); }
        }

        public DateTime DateTime
        {
            get
            {
                var dzdt = new ZonedDateTime(mInstant, DateTimeZoneProviders.Tzdb.GetSystemDefault());
                // Returns the local wall-clock time with unspecified kind, and anything below one
                // millisecond is dropped.
                return new DateTime(dzdt.Year, dzdt.Month, dzdt.Day, dzdt.Hour, dzdt.Minute, dzdt.Second, dzdt.Millisecond);
            }
        }

        public DateHeure AjouterSecondes(int nb_secondes)
        {
            var res = new DateHeure();
            var duree = Duration.FromSeconds(nb_secondes);

            res.mInstant = mInstant.Plus(duree);

            return res;
        }

        public DateHeure AjouterHeures(int nb_heures)
        {
            var res = new DateHeure();
            var duree = Duration.FromHours(nb_heures);

            res.mInstant = mInstant.Plus(duree);

            return res;
        }

        public TimeSpan Subtract(DateTime dateheure)
        {
            var dt = new ZonedDateTime(mInstant, DateTimeZoneProviders.Tzdb.GetSystemDefault());
            // Compares local wall-clock ticks with the argument's ticks, whatever the argument's
            // Kind is.
            return dt.ToDateTimeUnspecified().Subtract(dateheure);
        }

        public TimeSpan Subtract(DateHeure dateheure)
        {
            // Gives the exact tick difference, positive when this instant is later.
            return new TimeSpan(checked(mInstant.ToUnixTimeTicks() - dateheure.mInstant.ToUnixTimeTicks()));
        }

        public override string ToString()
        {
            var dzdt = new ZonedDateTime(mInstant, DateTimeZoneProviders.Tzdb.GetSystemDefault());
            return dzdt.ToString(null, System.Globalization.CultureInfo.CurrentCulture);
        }

        public string ToString(string format)
        {
            var dzdt = new ZonedDateTime(mInstant, DateTimeZoneProviders.Tzdb.GetSystemDefault());
            return dzdt.ToString(format, null);
        }

        public string ToLongTimeString()
        {
            return this.ToString("HH:mm:ss");
        }

        public static DateHeure Maintenant()
        {
            var res = new DateHeure();

            res.mInstant = Instant.FromDateTimeUtc(DateTime.UtcNow);

            return res;
        }

    }
}
