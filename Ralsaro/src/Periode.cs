/*
 * Stores the start and end DateHeure references exactly as passed. TimeSpam measures end minus
 * start in exact ticks, so it is negative when the end precedes the start.
 */
using System;
using NodaTime;

namespace Ralsaro
{
    public class Periode
    {

        private DateHeure mDateHeureDebut;
        private DateHeure mDateHeureFin;

        public DateHeure DateHeureDebut
        {
            get { return mDateHeureDebut; }
        }

        public DateHeure DateHeureFin
        {
            get { return mDateHeureFin; }
        }

        public TimeSpan TimeSpam
        {
            get { return DateHeureFin.Subtract(DateHeureDebut); }
        }

        public Periode(DateHeure dateheure_debut, DateHeure dateheure_fin)
        {
            mDateHeureDebut = dateheure_debut;
            mDateHeureFin = dateheure_fin;
        }

    }

}
