// Stand-in for AIM 6's buddy list ad script: the adContainer line that AIMAdRemover rewrites, among others.
function showAd() {
    this.scene.getBoxById("adContainer").collapsed=false;
    this.scene.getBoxById("adTitle").value="Sponsored";
}
