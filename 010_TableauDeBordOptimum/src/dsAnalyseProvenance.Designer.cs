namespace TableauDeBordOptimum
{

    internal class dsAnalyseProvenance
    {

        public dsAnalyseProvenance()
        {
        }

        private class ProvenanceDataTable
        {
        }
    }
}
